/*
 * Returns the sum of the first len bytes of b, keeping only its low eight bits.
 */
namespace CommonLib.Checksum
{
    public static class Checksum_8
    {
        public static byte Compute(byte[] b, uint len)
        {
            uint a;
            a = 0;
            for (uint i = 0; i < len; i++)
            {
                a += b[i];
            }
            return (byte)(a & 0xFF);
        }
    }
}
