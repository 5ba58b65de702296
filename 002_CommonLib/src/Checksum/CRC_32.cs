/*
 * Computes a 32-bit CRC that shifts right and uses a 256-entry table. The table is built from
 * 0x04C11DB7 by default or from a polynomial passed to the constructor. The register starts at all
 * ones, both on construction and on Reset. Value returns the register as is, without inversion.
 * Compute resets and feeds a buffer range through Update.
 */
namespace CommonLib.Checksum
{
    public class CRC_32
    {
        /// <summary>
        /// Runs each index through eight right-shift steps and XORs in the polynomial whenever the
        /// dropped bit was 1; index 0 stays 0.
        /// </summary>
        private void Init_crctable(uint poly)
        {
            uint a;
            for (uint i = 0; i < crctable.Length; i++)
            {
                a = i;
                for (uint j = 0U; j < 8U; ++j)
                {
                    if (((int)a & 1) == 0)
                        a >>= 1;
                    else
                        a = (a >> 1) ^ poly;
                }
                this.crctable[i] = a;
            }
        }
        /// <summary>
        /// Field initializers run before the constructor body, so this array already exists when
        /// Init_crctable fills it.
        /// </summary>
        private uint[] crctable = new uint[256];
        private uint acc = uint.MaxValue;
        public CRC_32()
        {
            Init_crctable(0x04C11DB7);
        }

        public CRC_32(uint poly)
        {
            Init_crctable(poly);
        }

        public uint Value
        {
            get { return this.acc; }
        }

        public void Reset()
        {
            this.acc = uint.MaxValue;
        }

        public void Update(byte b)
        {
            // The register's low byte XOR the input byte selects the table entry that is XORed
            // into the shifted register.
            uint num = this.acc ^ (((uint)0x000000ff) & b);
            this.acc = (this.acc >> 8) ^ this.crctable[(int)num & (int)byte.MaxValue];
        }

        public uint Compute(byte[] b, uint len)
        {
            return Compute(b, len, 0);
        }

        public uint Compute(byte[] b, uint len, uint offset)
        {
            this.Reset();
            for (uint index = 0U; index < len; ++index)
                this.Update(b[index + offset]);
            return this.Value;
        }
        public byte[] ComputeBytes(byte[] b, uint len, bool lsb_first)
        {
            return ComputeBytes(b, len, 0, lsb_first);
        }
        public byte[] ComputeBytes(byte[] b, uint len, uint offset, bool lsb_first)
        {
            uint a = Compute(b, len, offset);
            if (lsb_first)
            {
                // With lsb_first, the lowest byte comes first and the casts drop the higher bits.
                return new byte[] { (byte)(a & 0xFF), (byte)((a >> 8)), (byte)((a >> 16)), (byte)((a >> 24)) };
            } else
            {
                return new byte[] { (byte)((a >> 24)), (byte)((a >> 16)), (byte)((a >> 8)), (byte)(a & 0xFF) };
            }
        }

    }
}
