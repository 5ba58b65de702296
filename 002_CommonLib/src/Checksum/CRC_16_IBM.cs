/*
 * Computes a 16-bit CRC by shifting the register right and folding in each byte as two 4-bit
 * halves through a 16-entry table. Reset zeroes the register, Update adds one byte and Value reads
 * it. Compute resets and then feeds a buffer range through Update, and ComputeBytes splits the
 * result into two bytes in either order.
 */
namespace CommonLib.Checksum
{
    public class CRC_16_IBM
    {
        private ushort acc;
        private ushort[] acc_crctable = new ushort[16];

        public CRC_16_IBM()
        {
            this.acc_crctable[0] = 0;
            this.acc_crctable[1] = 52225;
            this.acc_crctable[2] = 55297;
            this.acc_crctable[3] = 5120;
            this.acc_crctable[4] = 61441;
            this.acc_crctable[5] = 15360;
            this.acc_crctable[6] = 10240;
            this.acc_crctable[7] = 58369;
            this.acc_crctable[8] = 40961;
            this.acc_crctable[9] = 27648;
            this.acc_crctable[10] = 30720;
            this.acc_crctable[11] = 46081;
            this.acc_crctable[12] = 20480;
            this.acc_crctable[13] = 39937;
            this.acc_crctable[14] = 34817;
            this.acc_crctable[15] = 17408;
        }

        public ushort Value
        {
            get { return this.acc; }
        }
        public void Reset()
        {
            this.acc = 0;
        }

        public void Update(byte b)
        {
            // The register's low nibble is looked up before the shift discards it, and then the
            // byte's low nibble is mixed in. The next three lines repeat this with the register's
            // new low nibble and the byte's high nibble, so the low half of each byte goes first.
            // With a zero register and a zero byte, every lookup hits entry 0 and the register
            // stays 0.
            ushort num = this.acc_crctable[(int)(this.acc & 15)];
            this.acc = (ushort)((int)this.acc >> 4 & 4095);
            this.acc = (ushort)((int)this.acc ^ (int)num ^ (int)this.acc_crctable[(int)((int)b & 15)]);
            num = this.acc_crctable[(int)(this.acc & 15)];
            this.acc = (ushort)((int)this.acc >> 4 & 4095);
            this.acc = (ushort)((int)this.acc ^ (int)num ^ (int)this.acc_crctable[(int)((int)b >> 4 & 15)]);
        }

        public ushort Compute(byte[] b, uint len)
        {
            return Compute(b, len, 0);
        }

        public ushort Compute(byte[] b, uint len, uint offset)
        {
            // Resetting first means bytes passed to Update earlier do not carry into this result.
            this.Reset();
            for (uint index = 0U; index < len; ++index)
                this.Update(b[index + offset]);
            return this.Value;
        }
        public byte[] ComputeBytes (byte[] b, uint len, bool lsb_first)
        {
            return ComputeBytes(b, len, 0, lsb_first);
        }
        public byte[] ComputeBytes(byte[] b, uint len, uint offset, bool lsb_first)
        {
            ushort a = Compute(b, len, offset);
            if (lsb_first)
            {
                // The byte casts keep only the low eight bits, so the high byte needs no mask.
                return new byte[] { (byte)(a & 0xFF), (byte)((a >> 8))};
            } else
            {
                return new byte[] { (byte)((a >> 8)), (byte)(a & 0xFF) };
            }
        }

    }
}
