/*
 * Converts a binary image into Intel HEX text and writes it to a file. The image sits in a fixed,
 * zero-padded buffer, and each position in the buffer is the target address of that byte. The
 * constructors fill the buffer; a missing input file marks the object so that every save returns
 * false. Each save method walks the address space and chooses which addresses to emit. It writes
 * extended linear address records (type 04) at 64 KB segment changes and after gaps, data records
 * of up to 32 bytes, and a closing end-of-file record. The hex helpers add each byte they format
 * into the shared checksum field, so it is reset before every record.
 */
using System;
using System.IO;
using System.Text;

namespace fhex_lib
{
    public class bin2hex
    {
        /// <summary>
        /// 0x8000 + 9 * 0x8000 = 0x50000 bytes; longer input is truncated and shorter input leaves
        /// the rest zero, so saves always walk the full 0x50000 range.
        /// </summary>
        private const uint MAX_MEM_SIZE = 0x8000 + (9 * 0x8000);
        private byte[] memory = new byte[MAX_MEM_SIZE];
        private bool file_not_valid = false;
        /// <summary>
        /// Running sum for the record being built; byte arithmetic wraps modulo 256, which is what
        /// the record checksums need.
        /// </summary>
        private byte checksum = 0;
        
        /// <summary>
        /// Time spent building the text during the last save of this class, not counting the file
        /// write.
        /// </summary>
        public TimeSpan ProcessTime;
        public bin2hex(string nome_file)
        {
            if (!File.Exists(nome_file))
            {
                file_not_valid = true;
                return;
            }
            byte[] file_read = File.ReadAllBytes(nome_file);
            Array.Copy(file_read, memory, Math.Min(file_read.Length, MAX_MEM_SIZE));
        }

        public bin2hex(byte[] byte_array)
        {
            Array.Copy(byte_array, memory, Math.Min(byte_array.Length, MAX_MEM_SIZE));
        }
        
        /// <summary>
        /// Returns two uppercase hex digits and adds the value into checksum, so every field
        /// formatted here is counted in the record's checksum.
        /// </summary>
        private string one_byte( byte value )
        {
            checksum += value;
            return (value).ToString("X2");
        }
        /// <summary>
        /// High byte first, as record addresses are big-endian; both bytes go into checksum.
        /// </summary>
        private string two_bytes( UInt16 value)
        {
            string tmp;
            tmp = one_byte((byte)(value >> 8));
            tmp += one_byte((byte)(value & 0xff));
            return tmp;
        }
        
        /// <summary>
        /// Keeps these windows: with both flags, all but 0x8000-0x17FFF; calib only, 0x2000-0x7FFF
        /// and from 0x20000; boot only, below 0x2000 and from 0x18000; neither, only from 0x20000
        /// up.
        /// </summary>
        public bool save_hex(string nome_file, bool save_calib, bool save_boot)
        {
            if (file_not_valid) return false;
            uint file_cursor = 0;    // Cursor in the array file
            // Advances in step with file_cursor in both branches, so the two stay equal.
            uint read_cursor = 0;
            UInt32 file_cursor_end = (uint)memory.Length;  // End of array

            // Build string
            byte[] load_buf = new byte[32];
            string line;
            StringBuilder stb = new StringBuilder();
            DateTime start = DateTime.Now;
            bool insert_address = false;
            while (file_cursor < file_cursor_end)
            {
                bool skip;
                if (save_calib && save_boot)
                {
                    skip = (file_cursor >= 0x8000 && file_cursor < 0x18000);
                }
                else if (save_calib)
                {
                    skip = ( file_cursor < 0x2000) || (file_cursor >= 0x8000 && file_cursor < 0x20000);
                }
                else if (save_boot)
                {
                    skip = (file_cursor >= 0x2000 && file_cursor < 0x18000);
                }
                else
                {
                    skip = file_cursor < 0x20000;
                }
                // Skipped addresses are stepped one at a time, and the flag makes the next emitted
                // line start with a fresh segment record after the gap.
                if (skip)
                {
                    file_cursor++;
                    read_cursor++;
                    insert_address = true;
                }
                else
                {
                    if ((file_cursor & 0xffff) == 0 || insert_address)
                    {
                        insert_address = false;
                        // 6 is the sum of the fixed fields 02, 0000 and 04; at 0x20000 the upper
                        // word 0002 brings it to 8, and -8 & 0xFF = F8 gives :020000040002F8.
                        checksum = 6;
                        line = "";
                        line += ":02000004"; // This is an extension
                        line += two_bytes((UInt16)(file_cursor >> 16));
                        line += one_byte( (byte)(-((int)checksum) & 0xff));
                        line += "\r\n";
                        stb.Append(line);
                    }
                    // Every window edge, the 64 KB boundaries and the buffer end are multiples of
                    // 32, and file_cursor stays 32-aligned, so each line here holds exactly 32
                    // bytes and never crosses a segment.
                    byte buf_cursor = 0; // How many byte in this line?
                    while (read_cursor < file_cursor_end && buf_cursor < 32)
                    {
                        load_buf[buf_cursor++] = memory[read_cursor++];
                    }
                    // Record type 00 adds nothing to the sum, so writing it as a literal keeps the
                    // checksum right.
                    checksum = 0;
                    line = "";
                    line += ":"; // :
                    line += one_byte(buf_cursor);
                    line += two_bytes((UInt16)(file_cursor & 0xffff));
                    line += "00"; // Always 00 its code to describe data line not extension
                    for (int i = 0; i < buf_cursor; i++)
                    {
                        line += one_byte(load_buf[i]);
                    }
                    // Two's complement of the sum, so count, address, type, data and this byte
                    // together total 0 modulo 256.
                    line += one_byte((byte)(-((int)checksum) & 0xff));
                    line += "\r\n";
                    stb.Append(line);
                    file_cursor += buf_cursor;
                }
            }
            
            // End-of-file record (type 01).
            stb.Append(":00000001FF\r\n");
            stb.Append("\r\n");
            DateTime stop = DateTime.Now;
            ProcessTime = stop - start;
            // Any write failure is reported only as false.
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

        /// <summary>
        /// Emits from start_addr, rounded down to its 64 KB segment start, through stop_addr
        /// inclusive; lines are read 32 bytes at a time from that aligned start, so the last line
        /// can run up to 31 bytes past stop_addr.
        /// </summary>
        public bool save_hex_range(string nome_file, uint start_addr, uint stop_addr)
        {
            if (file_not_valid) return false;
            uint file_cursor = 0;    // Cursor in the array file
            uint read_cursor = 0;
            UInt32 file_cursor_end = (uint)memory.Length;  // End of array

            // Build string
            byte[] load_buf = new byte[32];
            string line;
            StringBuilder stb = new StringBuilder();
            DateTime start = DateTime.Now;
            bool insert_address = false;
            // Counts down until the low 16 bits are clear, e.g. 0x12345 becomes 0x10000; this
            // keeps file_cursor 32-aligned as in save_hex.
            while((start_addr & 0xffff) != 0)
            {
                start_addr--;
            }
            while (file_cursor < file_cursor_end)
            {
                if (file_cursor < start_addr || file_cursor > stop_addr)
                {
                    file_cursor++;
                    read_cursor++;
                    insert_address = true;
                }
                else
                {
                    if ((file_cursor & 0xffff) == 0 || insert_address)
                    {
                        insert_address = false;
                        checksum = 6;
                        line = "";
                        line += ":02000004"; // This is an extension
                        line += two_bytes((UInt16)(file_cursor >> 16));
                        line += one_byte( (byte)(-((int)checksum) & 0xff));
                        line += "\r\n";
                        stb.Append(line);
                    }
                    byte buf_cursor = 0; // How many byte in this line?
                    while (read_cursor < file_cursor_end && buf_cursor < 32)
                    {
                        load_buf[buf_cursor++] = memory[read_cursor++];
                    }
                    checksum = 0;
                    line = "";
                    line += ":"; // :
                    line += one_byte(buf_cursor);
                    line += two_bytes((UInt16)(file_cursor & 0xffff));
                    line += "00"; // Always 00 its code to describe data line not extension
                    for (int i = 0; i < buf_cursor; i++)
                    {
                        line += one_byte(load_buf[i]);
                    }
                    line += one_byte((byte)(-((int)checksum) & 0xff));
                    line += "\r\n";
                    stb.Append(line);
                    file_cursor += buf_cursor;
                }
            }
            
            stb.Append(":00000001FF\r\n");
            stb.Append("\r\n");
            DateTime stop = DateTime.Now;
            ProcessTime = stop - start;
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


        /// <summary>
        /// Uses start_addr as given, and ends each line at stop_addr, after 32 bytes, or at a 64 KB
        /// boundary, whichever comes first.
        /// </summary>
        public bool save_hex_range_special(string nome_file, uint start_addr, uint stop_addr)
        {
            if (file_not_valid) return false;
            uint file_cursor = 0;    // Cursor in the array file
            UInt32 file_cursor_end = (uint)memory.Length;  // End of array

            // Build string
            byte[] load_buf = new byte[32];
            string line;
            StringBuilder stb = new StringBuilder();
            DateTime start = DateTime.Now;
            // Starts true so the first emitted line gets a segment record even when start_addr is
            // not on a 64 KB boundary.
            bool insert_address = true;
            byte buf_cursor = 0; // How many byte in this line?
            while (file_cursor < file_cursor_end)
            {
                if (file_cursor < start_addr || file_cursor > stop_addr)
                {
                    file_cursor++;
                    insert_address = true;
                }
                else
                {
                    if ((file_cursor & 0xffff) == 0 || insert_address)
                    {
                        insert_address = false;
                        checksum = 6;
                        line = "";
                        line += ":02000004"; // This is an extension
                        line += two_bytes((UInt16)(file_cursor >> 16));
                        line += one_byte( (byte)(-((int)checksum) & 0xff));
                        line += "\r\n";
                        stb.Append(line);
                    }
                    buf_cursor = 0;
                    bool end_block = false;
                    UInt32 forward_cursor = file_cursor;
                    while (!end_block)
                    {
                        // Example: start 0xFFF0 and stop 0x1000F give a 16-byte line at FFF0 that
                        // ends when forward_cursor reaches 0x10000, then a 0001 segment record and
                        // a 16-byte line that stops once forward_cursor passes 0x1000F.
                        if (forward_cursor > stop_addr) break;
                        if (buf_cursor < 32)
                        {
                            load_buf[buf_cursor++] = memory[forward_cursor++];
                            // Ending the line at the boundary keeps its 16-bit offset valid; on
                            // the next pass file_cursor & 0xFFFF is 0, so the new segment record
                            // is written.
                            if ((forward_cursor & 0xffff) == 0)
                            {
                                end_block = true;
                            }
                        }
                        else
                        {
                            end_block = true;
                        }
                    }
                    checksum = 0;
                    line = "";
                    line += ":"; // :
                    line += one_byte(buf_cursor);
                    line += two_bytes((UInt16)(file_cursor & 0xffff));
                    line += "00"; // Always 00 its code to describe data line not extension
                    for (uint i = 0; i < buf_cursor; i++)
                    {
                        line += one_byte(load_buf[i]);
                    }
                    line += one_byte((byte)(-((int)checksum) & 0xff));
                    line += "\r\n";
                    stb.Append(line);
                    // At least one byte was read, because file_cursor was within the range, so the
                    // outer loop always advances.
                    file_cursor += buf_cursor;
                }
            }
            
            stb.Append(":00000001FF\r\n");
            stb.Append("\r\n");
            DateTime stop = DateTime.Now;
            ProcessTime = stop - start;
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
