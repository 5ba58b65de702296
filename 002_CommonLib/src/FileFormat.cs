/*
 * Holds a raw input file and the flat memory image that format-specific subclasses decode from it,
 * and renders that image as binary or as a hex dump. Subclasses store each byte of _b_out at its
 * absolute address, set the start and stop addresses, and may fill the block list. The base class
 * then slices, pads and saves that image. _resize_buffer grows the image in whole chunks, and
 * _reset_buffer fills new space with the caller's fill byte.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;

namespace CommonLib
{

    public partial class FileFormat
    {

        /// <summary>
        /// Growth step for the image buffer: _resize_buffer rounds every new length up to a
        /// multiple of this value.
        /// </summary>
        protected const int _k_size = 1048576;

        protected uint _start_address;
        public uint StartAddress
        {
            get { return _start_address; }
            set { _start_address = value; }
        }

        protected uint _stop_address;
        public uint StopAddress
        {
            get { return _stop_address; }
            set { _stop_address = value; }
        }

        public uint Size
        {
            // Inclusive count; e.g. start 0x100 and stop 0x1FF give 0x100.
            get { return _stop_address - _start_address + 1; }
        }

        /// <summary>
        /// Only the S19 subclass fills this, and MemoryBlocks hands out this same instance.
        /// </summary>
        protected Memory.BlockCollection _blocks = new Memory.BlockCollection();


        // Buffers
        protected byte[] _b = new byte[] { };
        /// <summary>
        /// Decoded image indexed by absolute address, so byte N lives at _b_out[N]. Its length is a
        /// chunk multiple and is usually larger than StopAddress + 1.
        /// </summary>
        protected byte[] _b_out = new byte[] { };


        public FileFormat(byte[] b)
        {
            _b = b;
        }

        public FileFormat(string file_name)
        {
            // Any read failure is rethrown as an ArgumentException that carries only the key,
            // without the inner exception.
            try
            {
                _b = File.ReadAllBytes(file_name);
            }
            catch
            {
                throw new ArgumentException("io.load_fail");
            }
        }


        public Memory.BlockCollection MemoryBlocks()
        {
            return _blocks;
        }

        /// <summary>
        /// Returns the image buffer itself, including bytes below StartAddress and the chunk
        /// padding past StopAddress.
        /// </summary>
        public byte[] BinaryData()
        {
            return _b_out;
        }

        public byte[] BinaryData(uint start_address, uint stop_address, byte fill)
        {
            if (stop_address < start_address) throw new ArgumentException("io.addr_range");
            uint address_len = stop_address - start_address + 1;
            byte[] b = new byte[] { };
            uint len;

            len = address_len;
            b = new byte[len];

            // A fresh array is already zero, so this pass only matters for a non-zero fill.
            _reset_buffer(ref b, len, fill);
            // A request past the decoded end copies only up to StopAddress and leaves the rest as
            // fill. E.g. with stop 0x1FF, a request for 0x100..0x2FF copies 0x100 bytes and pads
            // 0x100. When start_address is not below StopAddress, nothing is copied.
            if (stop_address > _stop_address)
            {
                if (start_address < _stop_address)
                {
                    Array.Copy(_b_out, start_address, b, 0, _stop_address - start_address + 1);
                }
            }
            else
            {
                Array.Copy(_b_out, start_address, b, 0, len);
            }

            return b;
        }

        public string BinaryText(byte fill, int bytes_per_line)
        {
            return BinaryText(StartAddress, StopAddress, fill, bytes_per_line);
        }

        public string BinaryText(uint start_address, uint stop_address, byte fill, int bytes_per_line)
        {
            // Starts at address 0 so that the static overload can index the array by absolute
            // address.
            var bytes = BinaryData(0, stop_address, fill);
            return BinaryText(ref bytes, start_address, stop_address, bytes_per_line);
        }

        /// <summary>
        /// Writes one line per bytes_per_line addresses, each prefixed by the hex address of its
        /// first byte and ending with an ASCII column. bytes_per_line must be positive because it
        /// is the modulus divisor.
        /// </summary>
        public static string BinaryText(ref byte[] bytes, uint start_address, uint stop_address, int bytes_per_line)
        {
            StringBuilder b = new StringBuilder();
            int i;
            int byte_x_line_Cnt;

            byte_x_line_Cnt = 0;
            List<byte> chars = new List<byte>();

            for (i = (int)start_address; i <= stop_address; )
            {
                chars.Add(bytes[i]);
                if (byte_x_line_Cnt == 0) b.Append(i.ToString("X2") + ": ");
                b.Append(bytes[i].ToString("X2") + " ");
                i++;
                byte_x_line_Cnt++;
                // Lines break on absolute address alignment, not on the count of bytes written.
                // With 16 per line and start 0x05, the first line holds 0x05..0x0F, which is 11
                // bytes.
                if ((i % bytes_per_line) == 0)
                {
                    string s = CharsToString(chars);
                    b.AppendLine(s);
                    chars.Clear();
                    byte_x_line_Cnt = 0;

                }
                else
                    continue;
            }

            // Pads a short last line up to the next boundary with three spaces per missing byte,
            // and with zero bytes that show as dots in the ASCII column.
            if ((i % bytes_per_line) != 0)
            {
                while ((i % bytes_per_line)!=0)
                {
                    chars.Add(0);
                    b.Append("   ");
                    i++;
                }
                var tmp = CharsToString(chars);
                    b.AppendLine(tmp);
            }

                return b.ToString();
        }

        /// <summary>
        /// Only ASCII letters and digits pass through; everything else, spaces and punctuation
        /// included, becomes a dot.
        /// </summary>
        public static string CharsToString(List<byte> chars)
        {
            string s = "";
            foreach(byte b in chars)
            {
                if ((b >= '0' && b <= '9') || (b >= 'A' && b <= 'Z') || (b >= 'a' && b <= 'z'))
                    s += Convert.ToChar(b).ToString();
                else
                    s += ".";
            }

            return s;
        }

        public void Save(string file_name)
        {
            // Writes the whole image buffer, chunk padding included.
            byte[] b = BinaryData();
            File.WriteAllBytes(file_name, b);
        }

        public void Save(string file_name, uint start_address, uint stop_address, byte fill)
        {
            byte[] b = BinaryData(start_address, stop_address, fill);
            File.WriteAllBytes(file_name, b);
        }

        /// <summary>
        /// len must not exceed b.Length.
        /// </summary>
        protected static void _reset_buffer(ref byte[] b, UInt32 len, byte fill)
        {
            for (uint i = 0; i < len; i++)
                b[i] = fill;
        }





        /// <summary>
        /// Grows b to the next chunk multiple strictly above new_size, keeping the old contents and
        /// setting the added bytes to fill. E.g. new_size 0x200 gives 1 MiB, and new_size of
        /// exactly 1 MiB gives 2 MiB.
        /// </summary>
        protected static void _resize_buffer(ref byte[] b, UInt32 new_size, byte fill)
        {
            int old_size = b.Length;
            uint len;
            int i;

            // Resize Buffer

            len = (new_size / _k_size) * _k_size + _k_size;
            Array.Resize(ref b, (int)len);

            // Reset New Bytes

            if (old_size == 0)
                _reset_buffer(ref b, (uint)b.Length, fill);
            else
                for (i = old_size; i < b.Length; i++)
                    b[i] = fill;
        }

    }
}
