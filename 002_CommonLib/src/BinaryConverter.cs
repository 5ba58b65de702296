using System;
using CommonLib.Checksum;
using CommonLib.Memory;
using System.IO;

namespace CommonLib
{
    public class BinaryConverter
    {
        /// <summary>
        /// Текст результата
        /// </summary>
        public String Text { get { return _text_out; } }

        protected String _text_out = "";

        protected byte _check_sum;
        /// <summary>
        /// Пустой конструктор
        /// </summary>
        public BinaryConverter()
        {
        }

        /// <summary>
        /// Переводит бинарные данные из массива всего байтов в текст
        /// </summary>
        /// <param name="b"></param>
        public BinaryConverter(byte[] b)
        {
            RangeCollection rs = new RangeCollection();
            rs.Add(new Range(0, (uint)b.Length));
            _process_bytes(b, rs);
        }

        /// <summary>
        /// Переводит бинарные данные из массива байтов в текст
        /// </summary>
        /// <param name="b"></param>
        /// <param name="start_address"></param>
        /// <param name="stop_address"></param>
        public BinaryConverter(byte[] b, UInt32 start_address, UInt32 stop_address)
        {
            RangeCollection rs = new RangeCollection();
            rs.Add(new Range(start_address, stop_address));
            _process_bytes(b, rs);
        }

        /// <summary>
        /// Переводит бинарные данные из массива байтов по всем диазонам в текст
        /// </summary>
        /// <param name="b"></param>
        /// <param name="ranges"></param>
        public BinaryConverter(byte[] b, RangeCollection ranges)
        {
            _process_bytes(b, ranges);
        }

        /// <summary>
        /// Переводит блоки бинарных данных в текст
        /// </summary>
        /// <param name="blocks"></param>
        public BinaryConverter( BlockCollection blocks)
        {
            _process_blocks(blocks);
        }

        /// <summary>
        /// Сохранить текст в файл
        /// </summary>
        /// <param name="file_name"></param>
        public void Save(string file_name)
        {
            File.WriteAllText(file_name, this.Text);
        }

        /// <summary>
        /// Переводит массив бинарных данных в текст
        /// </summary>
        /// <param name="b"></param>
        protected virtual void _process_bytes(byte[] b, RangeCollection ranges)
        {
            _text_out = "";
        }

        protected virtual void _process_blocks(BlockCollection blocks)
        {
            _text_out = "";
        }

        /// <summary>
        /// Переводит 1 байт числа в текст в формате ASCII
        /// </summary>
        /// <param name="b"></param>
        /// <returns></returns>
        protected String _1_hex_ascii(Byte b)
        {
            _check_sum += b;
            return (b.ToString("X2"));
        }

        /// <summary>
        /// Переводит 2 байта числа в текст в формате ASCII
        /// </summary>
        /// <param name="w"></param>
        /// <returns></returns>
        protected String _2_hex_ascii(UInt16 w)
        {
            return "" + _1_hex_ascii((Byte)((UInt16)w >> 8)) + _1_hex_ascii((Byte)((UInt16)w >> 0));
        }

        /// <summary>
        /// Переводит 3 байта числа в текст в формате ASCII
        /// </summary>
        /// <param name="w"></param>
        /// <returns></returns>
        protected String _3_hex_ascii(UInt32 w)
        {
            return "" + _1_hex_ascii((Byte)((UInt32)w >> 16)) + _1_hex_ascii((Byte)((UInt32)w >> 8)) + _1_hex_ascii((Byte)((UInt32)w >> 0));
        }

        /// <summary>
        /// Переводит 4 байта числа в текст в формате ASCII
        /// </summary>
        /// <param name="w"></param>
        /// <returns></returns>
        protected String _4_hex_ascii(UInt32 w)
        {
            return "" + _1_hex_ascii((Byte)((UInt32)w >> 24)) + _1_hex_ascii((Byte)((UInt32)w >> 16)) + _1_hex_ascii((Byte)((UInt32)w >> 8)) + _1_hex_ascii((Byte)((UInt32)w >> 0));
        }
    }
}
