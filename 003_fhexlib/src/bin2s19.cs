/*
 * Converts a binary image into Motorola S-record text, using S2 data records with 24-bit
 * addresses. The image sits in a fixed, zero-padded buffer, and each position in the buffer is the
 * target address of that byte. A constructor fills the buffer. save_s19 then emits the inclusive
 * address range in lines of up to 32 data bytes, each checksummed through the formatting helpers,
 * followed by an S8 termination record.
 */
using System;
using System.IO;
using System.Text;

namespace fhex_lib
{
    public class bin2s19
    {
        /// <summary>
        /// 0x8000 + 4 * 0x8000 = 0x28000 bytes; longer input is truncated and shorter input leaves
        /// zeros.
        /// </summary>
        private const uint MAX_MEM_SIZE = 0x8000 + (4 * 0x8000);
        private byte[] memory = new byte[MAX_MEM_SIZE];
        private bool file_not_valid = false;
        private byte checksum = 0;
        
        public TimeSpan ProcessTime;
        public bin2s19(string nome_file)
        {
            if (!File.Exists(nome_file))
            {
                file_not_valid = true;
                return;
            }
            byte[] file_read = File.ReadAllBytes(nome_file);
            Array.Copy(file_read, memory, Math.Min(file_read.Length, MAX_MEM_SIZE));
        }

        public bin2s19(byte[] byte_array)
        {
            Array.Copy(byte_array, memory, Math.Min(byte_array.Length, MAX_MEM_SIZE));
        }
        
        private string one_byte( byte value )
        {
            checksum += value;
            return (value).ToString("X2");
        }
        private string two_bytes( UInt16 value)
        {
            string tmp;
            tmp = one_byte((byte)(value >> 8));
            tmp += one_byte((byte)(value & 0xff));
            return tmp;
        }
        /// <summary>
        /// Big-endian 24-bit address; all three bytes count toward checksum.
        /// </summary>
        private string three_bytes(UInt32 value)
        {
            string tmp;
            tmp = one_byte((byte)(value >> 16));
            tmp += one_byte((byte)(value >> 8));
            tmp += one_byte((byte)(value & 0xff));
            return tmp;
        }
        
        public bool save_s19(string nome_file, UInt32 start_addr, UInt32 end_addr)
        {
            if (file_not_valid) return false;

            uint file_cursor;

            // Build string
            byte[] load_buf = new byte[32];
            string line;
            StringBuilder stb = new StringBuilder();
            for (UInt32 cur_addr = start_addr; cur_addr <= end_addr;)
            {
                byte buf_cursor = 0; // How many byte in this line?
                line = "";
                line += "S2"; // S2: a 3-byte address
                for (file_cursor = cur_addr; file_cursor <= end_addr && buf_cursor < 32;)
                {
                    load_buf[buf_cursor++] = memory[file_cursor++];
                }
                checksum = 0;
                // The count covers the 3 address bytes, the data and the 1 checksum byte, e.g. 32
                // data bytes give 36 (0x24).
                byte byte_count = (byte)(buf_cursor + 3 + 1);
                line += one_byte(byte_count); // Byte count
                line += three_bytes(cur_addr & 0x00ffffff);
                for (int i = 0; i < buf_cursor; i++)
                {
                    line += one_byte(load_buf[i]);
                }
                // Ones' complement of the sum of count, address and data; one 00 byte at address 0
                // sums to 5 and gives FA.
                line += one_byte((byte)((0xff - checksum) & 0xff));
                line += "\r\n";
                stb.Append(line);
                cur_addr += buf_cursor;
            }
            // S8 terminates an S2 file: count 04, address 000000, checksum 0xFF - 4 = FB.
            stb.Append("S804000000FB\r\n");
            try
            {
                File.WriteAllText(nome_file, stb.ToString());
            }
            catch
            {
                return false;
            }
            return true;            
        }
    }
}
