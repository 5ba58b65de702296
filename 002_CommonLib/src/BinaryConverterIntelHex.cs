/*
 * Renders binary data as Intel HEX text: data records of up to 32 bytes, extended linear address
 * records for the upper 16 address bits, and a closing end-of-file record. The array path emits
 * only the indexes that the RangeCollection marks as in range, and uses each index as its address.
 * The block path walks each block's inclusive address range. Checksums build up in the inherited
 * _check_sum through the hex helpers, so it is reset before every record.
 */
using System;
using System.Text;
using CommonLib.Checksum;
using CommonLib.Memory;

namespace CommonLib
{
    public class BinaryConverterIntelHex : BinaryConverter
    {
        const int _line_data_len = 32;

        public BinaryConverterIntelHex(byte[] b, RangeCollection ranges) :
            base(b, ranges)
        {

        }

        public BinaryConverterIntelHex(BlockCollection blocks) :
            base(blocks)
        {

        }

        protected override void _process_bytes(byte[] b, RangeCollection ranges)
        {
            UInt32 i = 0;
            UInt32 j = 0;
            UInt32 t = (UInt32)b.Length;
            Byte[] b_1 = new Byte[32];
            StringBuilder sb = new StringBuilder();
            // Set after a skipped gap, so the next emitted byte gets a fresh address record even
            // within the same 64K page.
            Boolean l = false;
            while (i < t)
            {
                if (!ranges.IsInRange(i))
                {
                    i++;
                    j++;
                    l = true;
                    continue;
                }
                if (((i & 0x0ffff) == 0) | l)
                {
                    l = false;
                    // 6 is the sum of the fixed bytes 02 00 00 04; the two upper address bytes are
                    // added next, and the checksum is the two's complement of the total.
                    _check_sum = 6;
                    String s1 = "";
                    s1 += ":02000004";
                    s1 += _2_hex_ascii((UInt16)(i >> 16)); //старшие 16 бит адреса
                    s1 += _1_hex_ascii((Byte)((UInt32)(-_check_sum) & 0xff));
                    s1 += "\r\n";
                    sb.Append(s1);
                }

                Byte kk = 0; //до 32 байт данных
                // The first byte always goes in; later ones stop the record at 32 bytes, the array
                // end, a 64K boundary or a range end. A record starting at 0xFFF0 holds at most 16
                // bytes.
                for (; (j < t) && (kk < 32) && (kk == 0 || (((i + kk) & 0xffff) != 0 && ranges.IsInRange(i + kk))); ) //запись кончается на границе 64K и диапазона
                    b_1[kk++] = b[j++];

                // For one byte 0x12 at address 0x0010 the sum is 01+00+10+00+12 = 0x23, and the
                // checksum is 0xDD.
                _check_sum = 0;
                String s = "";
                s += ":";
                s += _1_hex_ascii(kk); //число данных
                s += _2_hex_ascii((UInt16)(i & 0xffff)); //младшие 16 бит адреса
                s += "00";
                for (int jj = 0; jj < kk; jj++)
                    s += _1_hex_ascii(b_1[jj]);

                s += _1_hex_ascii((Byte)((UInt32)(-_check_sum) & 0xff)); //контрольная сумма
                s += "\r\n";
                sb.Append(s);

                i += kk; //счетчик адреса
            }
            sb.Append(":00000001FF");
            sb.Append("\r\n");
            _text_out = sb.ToString();
        }

        protected override void _process_blocks(BlockCollection blocks)
        {
            StringBuilder sb = new StringBuilder();
            Byte[] b_2 = new Byte[32];
            foreach (Block block in blocks)
            {
                UInt64 adr_s = block.Range.StartAddress;
                UInt64 adr_s1 = 0;
                String s0;
                // Forces an address record at the start of each block, since blocks need not be
                // adjacent.
                Boolean fg = true;
                int j = 0;
                while (adr_s <= block.Range.StopAddress)
                {
                    if (((adr_s & 0xffff) == 0) | fg)
                    {
                        fg = false;
                        _check_sum = 6;
                        String s1 = "";
                        s1 += ":02000004";
                        s1 += _2_hex_ascii((UInt16)(adr_s >> 16)); //старшие 16 бит адреса
                        s1 += _1_hex_ascii((Byte)((UInt32)(-_check_sum) & 0xff));
                        s1 += "\r\n";
                        sb.Append(s1);
                    }

                    adr_s1 = adr_s;
                    Byte kk = 0;

                    // adr_s1 steps once per candidate byte and ends the record past StopAddress; a
                    // block 0x0000..0x0044 gives records of 32, 32 and 5 bytes.
                    for (; adr_s1++ <= block.Range.StopAddress & kk < 32 & (kk == 0 | ((adr_s + kk) & 0xffff) != 0); ) //запись кончается на границе 64K
                    {
                        // Addresses past the end of block.Data are padded with 0x00.
                        if (j < block.Data.Count)
                            b_2[kk++] = block.Data[j++];
                        else
                            b_2[kk++] = 0x00;
                    }
                    _check_sum = 0;
                    s0 = "";
                    s0 += ":";
                    s0 += _1_hex_ascii(kk); //число данных
                    s0 += _2_hex_ascii((UInt16)(adr_s & 0xffff)); //младшие 16 бит адреса
                    s0 += "00";
                    for (int jj = 0; jj < kk; jj++)
                        s0 += _1_hex_ascii(b_2[jj]);

                    s0 += _1_hex_ascii((Byte)((UInt32)(-_check_sum) & 0xff)); //контрольная сумма
                    s0 += "\r\n";
                    sb.Append(s0);

                    adr_s += kk;
                }
            }
            sb.Append(":00000001FF");
            sb.Append("\r\n");
            _text_out = sb.ToString();
        }


    }
}
