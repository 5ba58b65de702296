/*
 * Decodes Motorola S-record text in two passes over the same raw input. The first pass fills the
 * base class image and the start and stop addresses, storing each data byte at its absolute
 * address. The second pass re-reads the records and groups consecutive data into memory blocks in
 * _blocks. Each constructor runs the passes in that order, so a malformed file throws before any
 * blocks are built. Only S1, S2 and S3 records carry data; the other accepted types are checked
 * and skipped.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace CommonLib
{
    public class FileFormatMotorolaS19 : FileFormat
    {

        public FileFormatMotorolaS19(byte[] b) : base(b)
        {
            _decode_hex(0);
            // The block builder's result code is not checked here.
            _make_blocks();
        }

        public FileFormatMotorolaS19(byte[] b, byte fill) : base(b)
        {
            _decode_hex(fill);
            _make_blocks();
        }

        public FileFormatMotorolaS19(string file_name) : base(file_name)
        {
            _decode_hex(0);
            _make_blocks();
        }

        public FileFormatMotorolaS19(string file_name, byte fill) : base(file_name)
        {
            _decode_hex(fill);
            _make_blocks();
        }


        /// <summary>
        /// Records are gathered in a list rather than the 256-byte line buffer, so line length is
        /// not capped here.
        /// </summary>
        private int _make_blocks()
        {
            const byte LF = 10;
            const byte START_RECORD = (byte)'S';

            this._blocks.Clear();
            Memory.Block current_block = null;
            byte[] current_record;
            UInt32 current_address;
            List<byte> record = new List<byte>();

            for(int i=0; i< this._b.Length; i++)
            {
                if (this._b[i]==LF)
                {
                    // Empty lines and lines that don't start with S are skipped.
                    if (record.Count == 0 || record[0] != START_RECORD)
                    {
                        record.Clear();
                        continue;
                    }

                    int result = _riga_decode(record.ToArray(), out current_record, out current_address);
                    // A negative result stops block building, and the block in progress is
                    // dropped. A result of 1 marks a record without data, which is skipped.
                    if (result < 0) return result;
                    if (result == 0)
                    {
                        // E.g. 16 bytes at 0x1000 give a stop of 0x100F.
                        uint stop_address = (uint)(current_address + current_record.Length - 1);
                        if (current_block == null)
                        {
                            current_block = new Memory.Block(current_address, stop_address);
                            current_block.Data.AddRange(current_record);
                        }
                        else
                        if (current_block.Range.StopAddress == current_address - 1)
                        {
                            // A record that starts right after the current block's stop extends
                            // that block; e.g. block 0x1000..0x100F plus a 16-byte record at
                            // 0x1010 gives 0x1000..0x101F. Only the block in progress is compared,
                            // so out-of-order or overlapping records open new blocks, and the
                            // collection may hold overlapping or unsorted blocks.
                            current_block.Range.StopAddress = stop_address;
                            current_block.Data.AddRange(current_record);
                        }
                        else
                        {
                            // Any gap closes the current block and stores it before a new one
                            // opens.
                            this._blocks.Add(current_block);
                            current_block = new Memory.Block(current_address, stop_address);
                            current_block.Data.AddRange(current_record);

                        }
                    }
                    record.Clear();
                }
                else record.Add(this._b[i]);
            }

            // The last open block is stored only here, after the scan.
            if (current_block != null) this._blocks.Add(current_block);
            return 0;
        }




        private void _decode_hex(byte fill)
        {
            int result;

            try
            {
                // Any exception while parsing becomes an ArgumentException, and a -1 record result
                // becomes a FormatException below. Unlike the Intel decoder, this one has no
                // shared state to reset.
                result = s19_decode(this._b, fill, ref this._b_out, ref this._start_address, ref this._stop_address);
            }
            catch
            {
                throw new ArgumentException("parse_error");
            }

            if (result != 0) throw new FormatException("S19 " + result.ToString());
            StartAddress = _start_address;
            StopAddress = _stop_address;
        }



        private static int s19_decode(byte[] b, byte fill, ref byte[] b_out, ref uint start_address, ref uint stop_address)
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
                // Uses the same line splitting as the Intel decoder: a 256-byte line buffer
                // cleared after each line feed, lines not starting with S skipped, and text after
                // the last line feed never decoded.
                riga[i] = b[j];
                if (riga[i] == LF)
                {
                    if (riga[0] != 'S')
                    {
                        _reset_buffer(ref riga, (uint)riga.Length, 0);
                        i = 0;
                        continue;
                    }

                    int result = _riga_decode(riga, fill, ref b_out, ref start_address, ref stop_address);
                    if (result != 0) return result;
                    _reset_buffer(ref riga, (uint)riga.Length, 0);
                    i = 0;
                    continue;
                }
                else i++;
            }
            return 0;
        }


        /// <summary>
        /// Record layout: S, type digit at offset 1, byte count at 2 covering address, data and
        /// checksum, then the address from offset 4. The number of data bytes is the count minus
        /// the address size minus one checksum byte.
        /// </summary>
        private static int _riga_decode(byte[] riga, byte fill, ref byte[] b_out, ref uint start_address, ref uint stop_address)
        {
            if (riga[0] != 'S') return -1;
            byte len = FileFormatUtils.GetByteFrom2HexASCII(riga, 2);
            if (FileFormatUtils.MotorolaS19Checksum(riga, len) != true) return -1;
            // Subtracting '0' maps the digits to 0..9; any other character falls to the default
            // case.
            int type = riga[1] - 0x30;

            switch (type)
            {
                case 1:    // S1
                    uint addr = FileFormatUtils.GetUInt16From4HexASCII(riga, 4);
                    // S1 has a 2-byte address, so data starts at offset 8; e.g. count 0x13 gives
                    // 16 data bytes.
                    for (uint j = 0; j < len - 3; j++)
                    {
                        byte b = FileFormatUtils.GetByteFrom2HexASCII(riga, (ushort)(8 + (j * 2)));
                        uint address = addr + j;
                        if (start_address > address) start_address = address;
                        if (stop_address < address) stop_address = address;
                        if (b_out.Length < stop_address + 1) _resize_buffer(ref b_out, stop_address + 1, fill);
                        b_out[address] = b;
                    }
                    break;

                case 2:    // S2
                    addr = FileFormatUtils.GetUInt32From6HexASCII(riga, 4);
                    // S2 has a 3-byte address, so data starts at offset 10 and is the count minus
                    // 4 bytes.
                    for (uint j = 0; j < len - 4; j++)
                    {
                        byte b = FileFormatUtils.GetByteFrom2HexASCII(riga, (ushort)(10 + (j * 2)));
                        uint address = addr + j;
                        if (start_address > address) start_address = address;
                        if (stop_address < address) stop_address = address;
                        if (b_out.Length < stop_address + 1) _resize_buffer(ref b_out, stop_address + 1, fill);
                        b_out[address] = b;
                    }
                    break;

                case 3:    // S3
                    addr = FileFormatUtils.GetUInt32From8HexASCII(riga, 4);
                    // S3 has a 4-byte address, so data starts at offset 12 and is the count minus
                    // 5 bytes.
                    for (uint j = 0; j < len - 5; j++)
                    {
                        byte b = FileFormatUtils.GetByteFrom2HexASCII(riga, (ushort)(12 + (j * 2)));
                        uint address = addr + j;
                        if (start_address > address) start_address = address;
                        if (stop_address < address) stop_address = address;
                        if (b_out.Length < stop_address + 1) _resize_buffer(ref b_out, stop_address + 1, fill);
                        b_out[address] = b;
                    }
                    break;

                // Header, count and termination records pass the checksum and are skipped; S4 and
                // S6 fall to the default case and fail.
                case 0: // S0
                case 5:
                case 7:    //S7
                case 8:    //S8
                case 9:    //S9
                    break;

                default:
                    return -1;
            }

            return 0;
        }





        /// <summary>
        /// Uses the same record layout as the image decoder, but returns the data and its start
        /// address instead of writing them. It returns 0 for a data record, 1 for any other type,
        /// and -1 for a wrong start character or checksum.
        /// </summary>
        private static int _riga_decode(byte[] riga, out byte[] b_out, out UInt32 address)
        {
            const byte START_RECORD = (byte)'S';
            b_out = new byte[0];
            address = 0;
            if (riga[0] != START_RECORD) return -1;
            byte len = FileFormatUtils.GetByteFrom2HexASCII(riga, 2);
            if (FileFormatUtils.MotorolaS19Checksum(riga, len) != true) return -1;
            int record_type = riga[1] - 0x30;

            switch (record_type)
            {
                case 1:    // S1
                    address = FileFormatUtils.GetUInt16From4HexASCII(riga, 4);
                    int len_record = len - 3;
                    b_out = new byte[len_record];
                    for (int j = 0; j < len_record; j++)
                        b_out[j] = FileFormatUtils.GetByteFrom2HexASCII(riga, (ushort)(8 + (j * 2)));
                    break;

                case 2:    // S2
                    address = FileFormatUtils.GetUInt32From6HexASCII(riga, 4);
                    len_record = len - 4;
                    b_out = new byte[len_record];
                    for (int j = 0; j < len_record; j++)
                        b_out[j] = FileFormatUtils.GetByteFrom2HexASCII(riga, (ushort)(10 + (j * 2)));
                    break;

                case 3:    // S3
                    address = FileFormatUtils.GetUInt32From8HexASCII(riga, 4);
                    len_record = len - 5;
                    b_out = new byte[len_record];
                    for (int j = 0; j < len_record; j++)
                        b_out[j] = FileFormatUtils.GetByteFrom2HexASCII(riga, (ushort)(12 + (j * 2)));
                    break;

                // Every non-data type returns 1 here, including those the image decoder rejects;
                // the constructor's first pass has already thrown for those before this runs.
                default:
                    b_out = new byte[0];
                    address = 0;
                    return 1;
            }

            return 0;
        }



    }
}
