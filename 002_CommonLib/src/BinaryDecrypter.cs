/*
 * Decodes a framed byte buffer. An 8-byte header is XOR-decoded with two 32-byte key tables to
 * give a payload length and a CRC-32, and both are checked against the buffer before the payload
 * is decoded into the array that Data exposes. The constructors load the key strings, and
 * InitConstructor turns them into the tables that Decrypt indexes. ProcessBytes is used only after
 * construction, and each call that returns replaces the previous result.
 */
using System;
using System.Text;

namespace CommonLib
{
    /// <summary>
    /// Xfvb 格式的解密
    /// </summary>
    public class BinaryDecrypter
    {
        #region 公有方法

        /// <summary>
        /// 解密函数
        /// </summary>
        /// <param name="b">原始数据</param>
        public void ProcessBytes(byte[] b)
        {
            // Passes the dest field by reference, so the private overload swaps in a new array,
            // which is empty on rejection, and Data then returns it.
            ProcessBytes(b, ref dest);
        }

        #endregion

        #region 构造方法

        public BinaryDecrypter()
        {
            InitConstructor();
        }

        public BinaryDecrypter(string cr_str1)
        {
            key = "1234567890ABCDEFGHIJKLMNOPQRSTUV";  //默认的密钥
            another_key = "CR_STRING_2_PLACEHOLDER_32_CHARS";//默认的密钥

            dest = new byte[0];

            key = cr_str1;
            InitConstructor();
        }

        public BinaryDecrypter(string cr_str1, string cr_str2)
        {
            key = "1234567890ABCDEFGHIJKLMNOPQRSTUV";  //默认的密钥
            another_key = "W!X@Y#Z$4567890abcdefghijklmnopqrstu";//默认的密钥

            dest = new byte[0];

            // The arguments overwrite both defaults before validation, so only the lengths of
            // cr_str1 and cr_str2 decide whether construction succeeds.
            key = cr_str1;
            another_key = cr_str2;
            InitConstructor();
        }

        #endregion

        #region 初始化构造参数

        /// <summary>
        /// Converts each key with ASCII encoding, one byte per character, and requires exactly 32
        /// bytes because Decrypt indexes the tables with position % 32. Any other length throws
        /// ArgumentOutOfRangeException and construction fails.
        /// </summary>
        private void InitConstructor()
        {
            byte[] key_data = System.Text.ASCIIEncoding.ASCII.GetBytes(key);
            byte[] another_key_data = System.Text.ASCIIEncoding.ASCII.GetBytes(another_key);

            const int cr_length = 32;

            //长度相等得为 32 个字符长得 字符串
            if (key_data.Length != cr_length || another_key_data.Length != cr_length)
            {
                throw new ArgumentOutOfRangeException("\r\n===== 密钥长度异常 ===== \r\n");
            }

            switched_key = key_data;

            another_switched_key = another_key_data;
        }

        #endregion

        #region 公有属性

        public byte[] Data
        {
            get
            {
                return dest;
            }
        }

        #endregion

        #region 私有变量

        const uint block_size = 8;//此处分成块的长度

        /// <summary>
        /// 加密字符串
        /// </summary>
        private string key = "CR_STRING_1_PLACEHOLDER_32_CHARS";

        /// <summary>
        /// 加密字符串
        /// </summary>
        private string another_key = "CR_STRING_2_PLACEHOLDER_32_CHARS";

        /// <summary>
        /// 解密函数的第一个密钥
        /// </summary>
        private byte[] switched_key;

        /// <summary>
        /// 解密函数的第二个密钥
        /// </summary>
        private byte[] another_switched_key;

        /// <summary>
        /// 解密后的数据
        /// </summary>
        private byte[] dest = new byte[0];

        #endregion

        #region 解密的内部使用方法

        /// <summary>
        /// XOR-decodes count bytes of src from src_offset into dest from dest_offset, combining
        /// each byte with both key tables at the same index. The index comes from the source
        /// position, not the destination: payload byte 0 sits at src offset 8 and uses key index 8,
        /// and offset 40 wraps to 40 % 32 = 8. XOR is commutative, so the order of the two keys
        /// does not matter.
        /// </summary>
        private void Decrypt(byte[] src, uint src_offset, ref byte[] dest, uint dest_offset, uint count)
        {
            for (uint i = 0; i < count; i++)
            {
                uint des_index, src_index;

                des_index = i + dest_offset;

                src_index = i + src_offset;

                uint row_tag = src_index % 32;

                dest[des_index] = (byte)(src[src_index] ^ another_switched_key[row_tag]);

                dest[des_index] = (byte)(dest[des_index] ^ switched_key[row_tag]);
            }
        }

        /// <summary>
        /// Decodes the length and CRC from the header first, then bounds the length by the bytes
        /// after the header. It recomputes the CRC and compares it, and only then decodes the
        /// payload. Any rejection leaves dest as an empty array, not null.
        /// </summary>
        private void ProcessBytes(byte[] src, ref byte[] dest)
        {
            byte[] len = new byte[block_size / 2];

            byte[] vec = new byte[(block_size / 2)];

            //解密包长
            Decrypt(src, 0, ref len, 0, (block_size / 2));

            //解密校验值
            Decrypt(src, (block_size / 2), ref vec, 0, (block_size / 2));

            uint data_length = (MyBuffer.GetULong(ref len, 0, true));

            uint decrypt_crc = (MyBuffer.GetULong(ref vec, 0, true));

            //包长不能超出实际数据
            if (data_length > (uint)src.Length - block_size)
            {
                // Example: a 20-byte buffer has 12 bytes after the header, so a decoded length of
                // 12 is accepted and 13 is rejected.
                dest = new byte[0];
                return;
            }

            CommonLib.Checksum.CRC_32 crc_32 = new CommonLib.Checksum.CRC_32();

            //计算校验值
            uint crc_value = crc_32.Compute(src, data_length, block_size);

            //检验CRC
            if (decrypt_crc != crc_value)
            {
                dest = new byte[0];
                return;
            }

            // The array is sized to the decoded length, so bytes in src beyond the payload are
            // ignored.
            dest = new byte[data_length];

            Decrypt(src, block_size, ref dest, 0, data_length);
        }
        #endregion
    }
}
