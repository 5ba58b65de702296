/*
 * Decodes Intel HEX text into the base class image. Lines are split on line feeds, and each line
 * starting with a colon is checked and parsed as one record, with data bytes stored at their
 * absolute addresses. Extended segment and extended linear address records set static base values
 * that later data records add to their 16-bit offsets, so records take effect in file order. Parse
 * failures surface as exceptions from the constructor.
 */
using System;

namespace CommonLib
{
    public class FileFormatIntelHex : FileFormat
    {


        public FileFormatIntelHex(byte[] b) : base(b)
        {
            // Gaps between data records read as fill, which defaults to 0.
            _decode_hex(0);
        }


        public FileFormatIntelHex(byte[] b, byte fill) : base(b)
        {
            _decode_hex(fill);
        }

        public FileFormatIntelHex(string file_name) : base(file_name)
        {
            _decode_hex(0);
        }


        public FileFormatIntelHex(string file_name, byte fill) : base(file_name)
        {
            _decode_hex(fill);
        }


        private void _decode_hex(byte fill)
        {
            int result;

            // The extended address state is static and shared by every instance, so it is cleared
            // before each decode to keep one file's base from carrying into the next.
            _intel_hex_eba = 0;
            _intel_hex_ela = 0;
            _intel_hex_eba_used = 0;
            _intel_hex_ela_used = 0;

            try
            {
                // Any exception while parsing becomes an ArgumentException, e.g. bad hex digits or
                // a line longer than the line buffer. A -1 record result becomes a FormatException
                // below.
                result = intel_hex_decode(_b, fill, ref _b_out, ref _start_address, ref _stop_address);
            }
            catch
            {
                throw new ArgumentException("unsupported_format");
            }

            if (result != 0) throw new FormatException("Ihex " + result.ToString());
            StartAddress = _start_address;
            StopAddress = _stop_address;
        }

        /// <summary>
        /// Upper address bits from a type 4 record, already shifted left by 16.
        /// </summary>
        private static uint _intel_hex_ela = 0;
        /// <summary>
        /// Segment base from a type 2 record, already multiplied by 16.
        /// </summary>
        private static uint _intel_hex_eba = 0;
        /// <summary>
        /// Once set, these flags stay set for the rest of the decode, so a file with both record
        /// types adds both bases.
        /// </summary>
        private static byte _intel_hex_eba_used = 0;
        private static byte _intel_hex_ela_used = 0;


        private static int intel_hex_decode(byte[] b, byte fill, ref byte[] b_out, ref uint start_address, ref uint stop_address)
        {
            const byte LF = 10;
            uint i, j;
            byte[] riga = new byte[256];

            // Start at the extremes so that the first data byte sets both values; with no data
            // records they keep these values.
            start_address = 0xFFFFFFFF;
            stop_address = 0;

            i = 0;
            for (j = 0; j < b.Length; j++)
            {
                // Bytes collect in a 256-byte line buffer. A carriage return before the line feed
                // stays in the buffer, which does no harm because fields are read at fixed
                // offsets. Text after the last line feed is never decoded.
                riga[i] = b[j];

                if (riga[i] == LF)
                {
                    if (riga[0] != ':')
                    {
                        // Clearing the whole buffer keeps a longer previous line from leaving its
                        // tail behind.
                        _reset_buffer(ref riga, (uint)riga.Length, 0);
                        i = 0;
                        continue;
                    }

                    int result = _intel_hex_riga_decode(riga, fill, ref b_out, ref start_address, ref stop_address);
                    // The first failing record stops the decode.
                    if (result != 0) return result;
                    _reset_buffer(ref riga, (uint)riga.Length, 0);
                    i = 0;
                    continue;
                }
                else i++;
            }

            return 0;
        }

        private static int _intel_hex_riga_decode(byte[] riga, byte fill, ref byte[] b_out, ref uint start_address, ref uint stop_address)
        {

            const byte colon = 0x3a; // :
            byte len, chk, type;
            uint addr;
            uint base_address;

            // Record layout: colon, count at offset 1, 16-bit address at 3, type at 7, data from
            // 9, and the checksum after the data.
            if (riga[0] != colon) return -1;

            len = FileFormatUtils.GetByteFrom2HexASCII(riga, 1);
            if (FileFormatUtils.IntelHexChecksum(riga, len) != true) return -1;

            addr = FileFormatUtils.GetUInt16From4HexASCII(riga, 3);
            type = FileFormatUtils.GetByteFrom2HexASCII(riga, 7);
            switch (type)
            {
                case 0: // Data Record
                    base_address = 0;
                    for (uint i = 0; i < len; i++)
                    {
                        byte d = FileFormatUtils.GetByteFrom2HexASCII(riga, (ushort)(9 + (i * 2)));
                        base_address = addr + i;
                        // E.g. a type 4 value of 0x0001 gives a base of 0x10000, so record address
                        // 0x0010 with i = 2 stores at 0x10012.
                        if (_intel_hex_ela_used == 1) base_address += _intel_hex_ela;
                        if (_intel_hex_eba_used == 1) base_address += _intel_hex_eba;

                        if (start_address > base_address) start_address = base_address;
                        if (stop_address < base_address) stop_address = base_address;

                        // The image grows before the write so that the indexed store stays in
                        // range.
                        if (b_out.Length < stop_address + 1) _resize_buffer(ref b_out, stop_address + 1, fill);
                        b_out[base_address] = d;
                    }
                    break;

                case 1: // End of File Record
                    // An end-of-file record does not stop the scan; later lines are still decoded.
                    if (!(len == 0 && addr == 0)) return -1;
                    break;

                case 2: // Extended Segment Address Record
                    if (len != 2 || addr != 0) return -1;
                    _intel_hex_eba_used = 1;
                    _intel_hex_eba = 0;
                    base_address = FileFormatUtils.GetUInt16From4HexASCII(riga, 9);
                    // E.g. segment 0x1000 becomes base 0x10000.
                    base_address = base_address << 4;
                    _intel_hex_eba = base_address;
                    break;

                case 3:   // Start Segment Address Record
                    // Start address records are only checked for shape; their values are not kept.
                    if (len != 4 || addr != 0) return -1;
                    var eip_cs = FileFormatUtils.GetUInt16From4HexASCII(riga, 10);
                    var eip_ip = FileFormatUtils.GetUInt16From4HexASCII(riga, 14);
                    break;

                case 4: // Extended Linear Address Record
                    if (len != 2 || addr != 0) return -1;
                    _intel_hex_ela_used = 1;
                    _intel_hex_ela = 0;
                    base_address = FileFormatUtils.GetUInt16From4HexASCII(riga, 9);
                    _intel_hex_ela = base_address << 16;
                    break;

                case 5: // Start Linear Address Record
                    if (len != 4 || addr != 0) return -1;
                    FileFormatUtils.GetUInt32From8HexASCII(riga, 10);
                    break;

                default:
                    return -1;
            }

            return 0;
        }

    }
}
