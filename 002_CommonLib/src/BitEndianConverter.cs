/*
 * Produces the bytes of a primitive value in the byte order the caller asks for. Every overload
 * takes System.BitConverter's host-order bytes and passes them to IsSameEndian, which reverses the
 * array only when the requested order differs from the machine's. Each call returns a newly
 * allocated array.
 */
using System;
using System.Linq;
using System.Text;
using System;

namespace CommonLib
{
    /// <summary>
    /// 基本类型的数据类型的大小端转换器
    /// </summary>
    public static class BitEndianConverter
    {
        #region GetBytes

        /// <summary>
        /// 返回指定布尔值的大小端字节数组
        /// </summary>
        public static byte[] GetBytes(bool value, bool littleEndian)
        {
            // A bool yields a single byte, so the requested order never changes the result.
            return IsSameEndian(BitConverter.GetBytes(value), littleEndian);
        }

        /// <summary>
        /// 返回指定 Unicode 字符值的字节数组
        /// </summary>
        public static byte[] GetBytes(char value, bool littleEndian)
        {
            // A char gives its two-byte UTF-16 code unit; for example, 'A' requested as big-endian
            // is {0x00, 0x41}.
            return IsSameEndian(BitConverter.GetBytes(value), littleEndian);
        }

        /// <summary>
        /// 返回指定双精度浮点数值的字节数组
        /// </summary>
        public static byte[] GetBytes(double value, bool littleEndian)
        {
            return IsSameEndian(BitConverter.GetBytes(value), littleEndian);
        }

        /// <summary>
        /// 返回指定单精度浮点数值的字节数组
        /// </summary>
        public static byte[] GetBytes(float value, bool littleEndian)
        {
            return IsSameEndian(BitConverter.GetBytes(value), littleEndian);
        }

        /// <summary>
        /// 返回指定 32 位有符号整数值的字节数组    
        /// </summary>
        public static byte[] GetBytes(int value, bool littleEndian)
        {
            // Example: 1 requested as big-endian on a little-endian host comes back as {0, 0, 0,
            // 1}; requested as little-endian it stays {1, 0, 0, 0}.
            return IsSameEndian(BitConverter.GetBytes(value), littleEndian);
        }

        /// <summary>
        /// 返回指定 64 位有符号整数值的字节数组
        /// </summary>
        public static byte[] GetBytes(long value, bool littleEndian)
        {
            return IsSameEndian(BitConverter.GetBytes(value), littleEndian);
        }

        /// <summary>
        /// 返回指定 16 位有符号整数值的字节数组
        /// </summary>
        public static byte[] GetBytes(short value, bool littleEndian)
        {
            return IsSameEndian(BitConverter.GetBytes(value), littleEndian);
        }

        /// <summary>
        /// 返回指定 32 位无符号整数值的字节数组
        /// </summary>
        public static byte[] GetBytes(uint value, bool littleEndian)
        {
            return IsSameEndian(BitConverter.GetBytes(value), littleEndian);
        }

        /// <summary>
        /// 返回指定 64 位无符号整数值的字节数组
        /// </summary>
        public static byte[] GetBytes(ulong value, bool littleEndian)
        {
            return IsSameEndian(BitConverter.GetBytes(value), littleEndian);
        }

        /// <summary>
        /// 返回指定 16 位无符号整数值的字节数组
        /// </summary>
        public static byte[] GetBytes(ushort value, bool littleEndian)
        {
            return IsSameEndian(BitConverter.GetBytes(value), littleEndian);
        }

        /// <summary>
        /// Reverses the array in place and returns that same array. When littleEndian matches
        /// BitConverter.IsLittleEndian, the bytes come back untouched.
        /// </summary>
        private static byte[] IsSameEndian(byte[] bytes, bool littleEndian)
        {
            if (littleEndian != BitConverter.IsLittleEndian)
            {
                Array.Reverse(bytes);
            }
            return bytes;
        }

        #endregion
    }
}
