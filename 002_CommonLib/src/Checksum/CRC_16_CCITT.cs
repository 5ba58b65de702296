/*
 * Computes a 16-bit CRC over bytes, most significant bit first. It uses a 256-entry table built
 * from polynomial 0x1021, starts from zero and applies no final XOR. Reset clears the shared
 * accumulator, Update folds in one byte, and Value reads it back. Compute resets and then feeds a
 * buffer range through Update, and CheckBuffer compares that result with two bytes stored after
 * the data.
 */
namespace CommonLib.Checksum
{
    public class CRC_16_CCITT
    {
        private ushort acc;
        /// <summary>
        /// Indexed by the register's top byte XOR the input byte, so one lookup replaces eight bit
        /// steps.
        /// </summary>
        private ushort[] acc_algorithm_crc_table = new ushort[256];
        /// <summary>
        /// Each entry is the remainder of its index placed in the top byte and shifted through
        /// eight steps. Entry 0 is 0, and entry 1 is 0x1021, because the lone set bit reaches bit
        /// 15 only on the eighth step.
        /// </summary>
        private void Init_ccittTable(ushort poly)
        {
            ushort bit, c;
            for (uint i = 0; i < acc_algorithm_crc_table.Length; i++)
            {
                bit = 0;
                c = (ushort)(i << 8);
                for (uint bit_count = 0; bit_count < 8; bit_count++)
                {
                    if ((int)((uint)(c ^ bit) & 0x8000) != 0)
                        bit = (ushort)((uint)(bit << 1) ^ poly);
                    else
                        bit <<= 1;
                    c <<= 1;

                }
                acc_algorithm_crc_table[i] = bit;
            }
        }

        public CRC_16_CCITT()
        {
            Init_ccittTable(0x1021);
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
            // The cast drops bits shifted past 16. Starting from zero, byte 0x01 selects entry 1
            // and gives 0x1021.
            this.acc = (ushort)((uint)(this.acc << 8) ^ this.acc_algorithm_crc_table[(uint)(this.acc >> 8) ^ ((uint)0x00ff & b)]);
        }

        public ushort Compute(byte[] b, uint len)
        {
            return Compute(b, len, 0);
        }
        public ushort Compute(byte[] b, uint len, uint offset)
        {
            // Resetting first discards any state left by earlier Update calls, so each call stands
            // alone; len 0 returns 0.
            this.Reset();
            for (uint i = 0U; i < len; i++)
            {
                this.Update(b[i + offset]);
            }
            return this.Value;
        }
        public byte[] ComputeBytes(byte[] b, uint len, bool lsb_first)
        {
            return ComputeBytes(b, len, 0, lsb_first);
        }
        public byte[] ComputeBytes(byte[] b, uint len, uint offset, bool lsb_first)
        {
            ushort a = Compute(b, len, offset);
            if (lsb_first)
            {
                // With lsb_first, 0x1021 becomes {0x21, 0x10}.
                return new byte[] { (byte)(a & 0xFF), (byte)((a >> 8) & 0xFF) };
            }
            else
            {
                return new byte[] { (byte)((a >> 8) & 0xFF), (byte)(a & 0xFF) };
            }
        }

        public bool CheckBuffer(byte[] b, uint len, uint offset, bool lsb_first)
        {
            ushort calc;
            calc = Compute(b, len, offset);
            byte[] bb;
            if (lsb_first)
            {
                bb = new byte[] { (byte)(calc & 0xFF), (byte)((calc >> 8) & 0xFF) };
            } else
            {
                bb = new byte[] { (byte)((calc >> 8) & 0xFF), (byte)(calc & 0xFF) };
            }
            // The two checksum bytes must sit right after the data, so b needs len+2 bytes from
            // offset or indexing throws.
            if (b[offset + len] != bb[0])
                return false;
            if (b[offset + len + 1] != bb[1])
                return false;
            return true;
        } 
    }
}
