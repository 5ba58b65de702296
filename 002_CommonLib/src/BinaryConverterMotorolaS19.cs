/*
 * Renders binary data as Motorola S-records. Each range or block becomes S2 records with 24-bit
 * addresses, or S3 records with 32-bit addresses when its stop address uses the top byte. Each
 * record carries up to 32 data bytes, and the output ends with a fixed S9 record.
 */
using System;
using System.Text;
using CommonLib.Checksum;
using CommonLib.Memory;

namespace CommonLib
{
    public class BinaryConverterMotorolaS19 : BinaryConverter
    {
        const int _line_data_len = 32;

        public BinaryConverterMotorolaS19(byte[] b, RangeCollection ranges) :
            base(b, ranges)
        {

        }

        public BinaryConverterMotorolaS19(BlockCollection blocks) :
            base(blocks)
        {

        }

        protected override void _process_bytes(byte[] b, RangeCollection ranges)
        {
            StringBuilder sb = new StringBuilder();
            foreach (Range range in ranges)
                _add_range(range, b, true, ref sb);
            // S9 with count 03 and address 0000; FC is 255 minus 03.
            sb.Append("S9030000FC\r\n");
            _text_out = sb.ToString();
        }

        protected override void _process_blocks(BlockCollection blocks)
        {
            StringBuilder sb = new StringBuilder();
            foreach (Block block in blocks)
                _add_range(block.Range, block.Data.ToArray(), false, ref sb);
            sb.Append("S9030000FC\r\n");
            _text_out = sb.ToString();
        }

        /// <summary>
        /// With use_address the address itself indexes b; otherwise j counts from 0 across all
        /// records of the range, as block data starts at the block's first address. Indexes past
        /// the end of b produce 0x00.
        /// </summary>
        private void _add_range(Range range, byte[] b, bool use_address, ref StringBuilder sb)
        {
            bool es = false;
            if ((range.StopAddress & 0xff000000) != 0)
                es = true;
            UInt32 j = 0;
            for (UInt64 i = range.StartAddress; i <= range.StopAddress; )
            {
                Byte[] buff = new Byte[32];
                Byte k = 0;
                for (UInt64 ii = i; (ii <= range.StopAddress) && (k < 32); ii++)
                {
                    UInt64 index;
                    if (use_address)
                        index = ii;
                    else
                        index = j;

                    if (index < (uint)b.Length)
                        buff[k++] = b[index];
                    else
                        buff[k++] = 0x00;
                    j++;
                }

                _check_sum = 0;

                String s;
                if (es)
                {
                    s = "S3";
                    // The count byte covers address, data and checksum: 32 data bytes in an S2
                    // record give 32+3+1 = 0x24.
                    Byte k1 = (Byte)(k + 4 + 1);
                    s += _1_hex_ascii(k1); //4 байта адреса, k - число данных в буффере, '1' - учесть контрольную сумму
                    s += _4_hex_ascii((UInt32)(i));
                }
                else
                {
                    s = "S2";
                    Byte k1 = (Byte)(k + 3 + 1);//3 байта адреса, k - число данных в буффере, '1' - учесть контрольную сумму
                    s += _1_hex_ascii(k1);
                    s += _3_hex_ascii((UInt32)(i) & 0xffffff);
                }

                for (int ii = 0; ii < k; ii++)
                    s += _1_hex_ascii(buff[ii]); //данные

                // The checksum is the one's complement of the low byte of the sum of the count,
                // address and data bytes.
                s += _1_hex_ascii((Byte)((255 - _check_sum) & 0xff)); //контрольная сумма
                s += "\r\n";
                sb.Append(s);
                i += k;
            }
        }
    }
}
