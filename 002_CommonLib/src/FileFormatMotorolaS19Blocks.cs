/*
 * Parses Motorola S-record text into a BlockCollection of contiguous address runs. _process_file
 * splits the input on newline bytes and hands each line starting with 'S' to
 * _convert_s19_line_to_bytes. A data record joins the current block when its address directly
 * follows the block's last byte; otherwise it starts a new block. Any failure inside the
 * constructors, including a bad checksum, a short line or an unreadable file, surfaces as an
 * ArgumentException.
 */
using System;
using System.Collections.Generic;
using CommonLib.Memory;
using System.IO;

namespace CommonLib
{
    public class FileFormatMotorolaS19Blocks
    {
        public BlockCollection Blocks { get { return _blocks; } }

        protected BlockCollection _blocks = new BlockCollection();

        public FileFormatMotorolaS19Blocks()
        {
            _blocks = new BlockCollection();
        }

        public FileFormatMotorolaS19Blocks(byte[] b)
        {
            try
            {
                if (_process_file(b) < 0)
                    throw new InvalidDataException();
            }
            catch
            {
                throw (new ArgumentException("данный файл не содержит образа памяти Motorola\r\nформат s19"));
            }
        }

        public FileFormatMotorolaS19Blocks(string file_name)
        {
            try
            {
                Byte[] b = File.ReadAllBytes(file_name);
                if (_process_file(b) < 0)
                    throw new InvalidDataException();
            }
            catch
            {
                throw (new ArgumentException("данный файл не содержит образа памяти Motorola\r\nформат s19"));
            }
        }

        private int _process_file(byte[] b)
        {
            _blocks.Clear();
            Block bg = null;
            List<byte> buff = new List<byte>();
            for (int i = 0; i < b.Length; i++)
            {
                byte ch = b[i];
                // Bytes other than '\n' accumulate in buff, so a trailing '\r' stays part of the
                // line; a last line with no newline after it is never parsed.
                if (ch == '\n')
                {
                    // Empty lines and lines not starting with 'S' are skipped.
                    byte b_1 = buff.Count != 0 ? buff[0] : (byte)0;
                    if (b_1 == 'S')
                    {
                        byte[] bt;
                        uint adr;
                        int rv = _convert_s19_line_to_bytes(buff.ToArray(), out bt, out adr);
                        if (rv < 0)
                            return rv;
                        // A return of 1 marks a record type other than S1, S2 or S3, which adds no
                        // data.
                        if (rv == 0)
                        {
                            uint astop = (uint)(adr + bt.Length - 1); //адрес последнего байта
                            // Contiguous records merge: a block ending at 0x100F absorbs a record
                            // at 0x1010, while a record at 0x1020, or at a lower address, closes
                            // it and opens a new block.
                            if (bg == null)
                            {
                                bg = new Block(adr, astop);
                                bg.Data.AddRange(bt);
                            }
                            else if (bg.Range.StopAddress == adr - 1) //добавляем к <block (bg) 
                            {
                                bg.Range.StopAddress = astop;
                                bg.Data.AddRange(bt);
                            }
                            else
                            {
                                _blocks.Add(bg);
                                bg = new Block(adr, astop);
                                bg.Data.AddRange(bt);
                            }
                        }
                    }
                    buff.Clear();
                }
                else
                    buff.Add(b[i]);
            }
            // The open block is stored only here or when a non-adjacent record arrives.
            if (bg != null)
                _blocks.Add(bg);
            return 0;
        }

        private static int _convert_s19_line_to_bytes(byte[] b, out byte[] b_output, out uint addr)
        {
            b_output = new byte[0];
            addr = 0;
            for (int i = 0; i < 1; i++)
            {
                byte b_1 = b[0];
                if (b_1 != 'S')
                {
                    return -1;
                }
                // Characters 2 and 3 give the byte count, which covers address, data and checksum;
                // the checksum is verified before the type is read.
                byte num_b = FileFormatUtils.GetByteFrom2HexASCII(b, 2);
                if (!FileFormatUtils.MotorolaS19Checksum(b, num_b))
                {
                    return -1;
                }
                int cb;
                switch (b[1] - '0')
                {
                    // E.g. S113 with a 2-byte address: 0x13 = 19 bytes, minus 2 address bytes and
                    // 1 checksum byte, leaves 16 data bytes, read from character 8.
                    case 1: //читаем адрес из 4 символов ascii
                        addr = FileFormatUtils.GetUInt16From4HexASCII(b, 4); //из 4 ascii можно получить 2 байта
                        cb = num_b - 3; //вычитаем 2 байта из числа данных //2 - адреса, 1 - CRC
                        b_output = new byte[cb];
                        for (int j = 0; j < cb; j++)
                        { //перевод в соответствующие байты, начиная с байта (8-1=7)
                            b_output[j] = FileFormatUtils.GetByteFrom2HexASCII(b, (ushort)(8 + j * 2));
                        }
                        break;
                    // S2 and S3 follow the same scheme with 3 and 4 address bytes, so their data
                    // starts at character 10 or 12.
                    case 2: //читаем адрес из 6 символов ascii
                        addr = FileFormatUtils.GetUInt32From6HexASCII(b, 4);
                        cb = num_b - 4;
                        b_output = new byte[cb];
                        for (int j = 0; j < cb; j++)
                        {
                            b_output[j] = FileFormatUtils.GetByteFrom2HexASCII(b, (ushort)(10 + j * 2));
                        }
                        break;
                    case 3: //читаем адрес из 8 символов ascii
                        addr = FileFormatUtils.GetUInt32From8HexASCII(b, 4);
                        cb = num_b - 5;
                        b_output = new byte[cb];
                        for (int j = 0; j < cb; j++)
                        {
                            b_output[j] = FileFormatUtils.GetByteFrom2HexASCII(b, (ushort)(12 + j * 2));
                        }
                        break;
                    default:
                        return 1;
                }
            }
            return 0;
        }
    }
}
