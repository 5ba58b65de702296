/*
 * Wraps a byte array in a frame aligned to 8 bytes and XORs every output byte with two 32-byte
 * keys taken from ASCII strings. The frame is an 8-byte header, holding the padded data length and
 * a CRC_32 value, followed by the data zero-padded to a multiple of 8. The keys are indexed by
 * output position modulo 32, so the header and the data use different key bytes.
 */
using System;
using System.Text;
using CommonLib.Checksum;

namespace CommonLib
{
    /// <summary>
    /// Класс шифрует/дешифрует датаграмму
    /// </summary>
    public class BinaryEncrypter
    {
        /// <summary>
        /// Шифрованные/дешифрованные данные
        /// </summary>
        public Byte[] Data { get { return _data; } }

        private String _cr_str1 = "CR_STRING_1_PLACEHOLDER_32_CHARS";
        private String _cr_str2 = "CR_STRING_2_PLACEHOLDER_32_CHARS";
        private Byte[] _data = new Byte[0];

        private Byte[] _cr_b1;
        private Byte[] _cr_b2;

        private const UInt32 _1hdr_len = 8;
        private const UInt32 _1ftr_len = 8;

        /// <summary>
        /// Конструктор
        /// </summary>
        public BinaryEncrypter()
        {
            _init();
        }

        /// <summary>
        /// Конструктор
        /// </summary>
        /// <param name="cr_str1"></param>
        public BinaryEncrypter(String cr_str1)
        {
            _cr_str1 = "CR_STRING_1_PLACEHOLDER_32_CHARS";
            _cr_str2 = "CR_STRING_2_PLACEHOLDER_32_CHARS";
            _data = new Byte[0];
            _cr_str1 = cr_str1;
            _init();
        }

        /// <summary>
        /// Конструктор
        /// </summary>
        /// <param name="cr_str1"></param>
        /// <param name="cr_str2"></param>
        public BinaryEncrypter(String cr_str1, String cr_str2)
        {
            _cr_str1 = "CR_STRING_1_PLACEHOLDER_32_CHARS";
            _cr_str2 = "CR_STRING_2_PLACEHOLDER_32_CHARS";
            _data = new Byte[0];
            _cr_str1 = cr_str1;
            _cr_str2 = cr_str2;
            _init();
        }

        /// <summary>
        /// Инициализация класса
        /// </summary>
        private void _init()
        {
            // Encoding.ASCII gives one byte per character, so the checks below require strings of
            // exactly 32 characters; otherwise construction throws.
            _cr_b1 = System.Text.Encoding.ASCII.GetBytes(_cr_str1);
            _cr_b2 = System.Text.Encoding.ASCII.GetBytes(_cr_str2);

            if (_cr_b1.Length != 32)
                throw new ArgumentOutOfRangeException("Length of string CRString1 must be 32 symbols");

            if (_cr_b2.Length != 32)
                throw new ArgumentOutOfRangeException("Length of string CRString2 must be 32 symbols");
        }

        /// <summary>
        /// Шифрует/дешифрует последовательности байт
        /// </summary>
        /// <param name="b"></param>
        public void ProcessBytes(byte[] b)
        {
            // Replaces Data with a new frame on each call; the input array is not written to.
            _process_bytes(b, ref _data); 
        }

        /// <summary>
        /// Шифрует/дешифрует len байт из data в out_data
        /// </summary>
        /// <param name="data"></param>
        /// <param name="start_index"></param>
        /// <param name="out_data"></param>
        /// <param name="out_start_index"></param>
        /// <param name="len"></param>
        private void _get_next8(byte[] data, uint start_index, ref byte[] out_data, uint out_start_index, uint len)
        {
            for (uint i = 0; i < len; i++)
            {
                // The key byte is chosen by the output position ccii, not the input position, so
                // the same input bytes written at another offset get different key bytes.
                uint ccii = i + out_start_index;
                uint cii = i + start_index;
                uint ci = ccii & 0x0000001f;
                // Applying both keys equals one XOR with _cr_b1[ci] ^ _cr_b2[ci].
                out_data[ccii] = (byte)(data[cii] ^ _cr_b1[ci]);
                out_data[ccii] ^= _cr_b2[ci];
            }
        }

        /// <summary>
        /// Шифрует/дешифрует массив данных
        /// </summary>
        /// <param name="data"></param>
        /// <param name="out_data"></param>
        private void _process_bytes(byte[] data, ref byte[] out_data)
        {
            // Example: 13 input bytes give mod 5, 3 bytes of zero padding, l = 16 and a 24-byte
            // frame.
            UInt32 mod = (UInt32)(data.Length % 8);
            Byte[] bt;
            UInt32 len;
            if (mod != 0)
                len = 8 - mod;
            else
                len = 0;
            bt = new byte[len];
            Array.Clear(bt, 0, bt.Length);

            UInt32 l = (UInt32)(data.Length + bt.Length);
            UInt32 lall = _1hdr_len + l; //длина блока
            out_data = new Byte[lall];
            _get_next8(data, 0, ref out_data, 8, (uint)data.Length);
            _get_next8(bt, 0, ref out_data, (uint)(8 + data.Length), (uint)bt.Length); //копируем данные
            Byte[] b1 = BitEndianConverter.GetBytes(l, true); //длина блока данных
            CRC_32 crc1 = new CRC_32();
            Byte[] b2;
            // Computed after the transformed data and padding are in out_data but before the
            // header is written, with l and _1hdr_len passed alongside the buffer.
            b2 = crc1.ComputeBytes(out_data, l, _1hdr_len, true); //контрольная сумма блока данных
            // The length goes at offset 0 and the CRC at offset 4, both XORed with key bytes 0 to
            // 7.
            _get_next8(b1, 0, ref out_data, 0, (uint)b1.Length);
            _get_next8(b2, 0, ref out_data, 4, (uint)b2.Length); //копируем всю длин, CRC
        }
    }
}
