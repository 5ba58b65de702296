/*
 * Reads fixed-width ASCII hex fields from record lines and checks the Intel HEX and S-record
 * checksums that the decoders rely on. Parse errors surface as exceptions, which the decoders turn
 * into their own.
 */
using System;
using System.Text;

namespace CommonLib
{
    public static class FileFormatUtils
    {

        public static bool IntelHexChecksum(byte[] riga, byte len)
        {
            byte chk_read;
            byte chk = 0;
            ushort p = 1;

            // Sums the count, the two address bytes, the type and len data bytes, then compares
            // the two's complement of the sum with the byte after the data. E.g. ":00000001FF"
            // sums to 1, whose complement 0xFF matches.
            for (int i = 0; i < len + 4; i++)
            {
                chk = (byte)(chk + FileFormatUtils.GetByteFrom2HexASCII(riga, p));
                p += 2;
            }
            p = (ushort)(len * 2 + 9);
            FileFormatUtils.TwosComplement(ref chk);
            chk_read = FileFormatUtils.GetByteFrom2HexASCII(riga, p);

            return chk == chk_read;
        }



        public static bool MotorolaS19Checksum(byte[] riga, byte len)
        {
            byte checksum = 0;

            // Sums the count byte and the len bytes it covers, checksum included. A valid record
            // sums to 0xFF because its checksum is the one's complement of the rest; e.g. count
            // 03, address 0000, checksum FC. Bytes that fail to parse are skipped.
            for (byte i = 0; i < len + 1; i++)
            {
                try
                {
                    checksum +=FileFormatUtils.GetByteFrom2HexASCII(riga, (ushort)(2 + (i * 2)));
                }
                catch(Exception)
                {

                }
            }

            return (checksum == 0xFF);
        }



        public static void TwosComplement(ref byte b)
        {
            byte b2 = b;
            // E.g. 0x01 becomes 0xFF.
            b2 = (byte)(~b2 + 1);
            b = b2;
        }

        private static System.Globalization.NumberStyles _hex_style = System.Globalization.NumberStyles.HexNumber;
        private static System.Text.Encoding _encoding_ASCII = System.Text.Encoding.ASCII;

        public static byte GetByteFrom2HexASCII(byte[] source, ushort source_index)
        {
            byte[] a = new byte[] { };
            byte[] b = new byte[10];
            a = b;
            // Copies the field into a scratch array and parses it as ASCII hex. Bad digits throw a
            // FormatException, and a field past the end of source throws an ArgumentException.
            Array.ConstrainedCopy(source, source_index, a, 0, 2);
            a[2] = 0;
            return (byte)int.Parse(_encoding_ASCII.GetString(a), _hex_style);
        }


        public static UInt16 GetUInt16From4HexASCII(byte[] source, ushort source_index)
        {
            byte[] a = new byte[] { };
            byte[] b = new byte[10];
            a = b;
            Array.ConstrainedCopy(source, source_index, a, 0, 4);
            a[4] = 0;
            return (UInt16)int.Parse(_encoding_ASCII.GetString(a), _hex_style);
        }

        public static UInt32 GetUInt32From6HexASCII(byte[] source, ushort source_index)
        {
            byte[] a = new byte[] { };
            byte[] b = new byte[10];
            a = b;
            Array.ConstrainedCopy(source, source_index, a, 0, 6);
            a[6] = 0;
            return (UInt32)int.Parse(_encoding_ASCII.GetString(a), _hex_style);
        }

        public static UInt32 GetUInt32From8HexASCII(byte[] source, ushort source_index)
        {
            byte[] a = new byte[] { };
            byte[] b = new byte[10];
            a = b;
            Array.ConstrainedCopy(source, source_index, a, 0, 8);
            a[8] = 0;
            // Eight digits at or above 0x80000000 parse to a negative int, and the cast back keeps
            // the same bits; e.g. FFFFFFFF gives 0xFFFFFFFF.
            return (UInt32)int.Parse(_encoding_ASCII.GetString(a), _hex_style);
        }

    }
}
