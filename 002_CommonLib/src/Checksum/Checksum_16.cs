/*
 * Adds the bytes as unsigned values and keeps the low 16 bits of the sum. CheckBuffer compares
 * that sum with two bytes stored right after the data.
 */
namespace CommonLib.Checksum
{
    public static class Checksum_16
    {
        public static ushort Compute(byte[] b, uint len)
        {
            uint a;
            a = 0;
            for (uint i = 0; i < len; i++)
            {
                a += b[i];
            }
            // For bytes 0xFF, 0xFF, 0x02 the sum 0x200 comes back as 0x0200; any bits above 16 are
            // dropped.
            return (ushort)(a & 0xFFFF);
        }
        public static ushort Compute(byte[] b, uint len, uint offset)
        {
            uint a;
            a = 0;
            for (uint i = 0; i < len; i++)
            {
                a += b[i + offset];
            }
            return (ushort)(a & 0xFFFF);
        }
        //returns true if buffer matches checksum
        public static bool CheckBuffer(byte[] b, uint len, uint offset, bool lsb_first)
        {
            ushort a;
            a = Compute(b, len, offset);
            byte[] bb;
            if (lsb_first)
            {
                bb = new byte[] { (byte)(a & 0xFF), (byte)((a >> 8) & 0xFF) };
            }
            else
            {
                bb = new byte[] { (byte)((a >> 8) & 0xFF), (byte)(a & 0xFF) };
            }
            // b needs len+2 bytes from offset, or indexing throws.
            if (b[offset + len] != bb[0]) return false;
            if (b[offset + len + 1] != bb[1]) return false;
            return true;
        }
    }
}
