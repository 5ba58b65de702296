/*
 * Shared static helpers for the ASAP2 loader, covering several jobs. They compare floats against a
 * small threshold and solve quadratics. They strip comments and empty lines from A2L text and
 * split it into words, keeping quoted strings together. They convert between byte buffers and
 * integers or floats in either byte order, and between enum values and prefixed names. They also
 * turn C-style "%w.p" format strings into .NET format expressions and decimal-place counts.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Globalization;
using System.Threading;
using Newtonsoft.Json;

namespace ASAP2Lib
{
    public static class Common
    {
        /// <summary>
        /// Use this value only to determine "is zero" (check).
        /// </summary>
        public const double FLOAT_ZERO = 1E-12;

        /// <summary>
        /// Format strings asking for this many decimal places or more are treated as if they asked
        /// for DEFAULT_FORMAT_STRING, which is 3 places.
        /// </summary>
        private const int MAX_DECIMAL_PLACES = 15;
        private const int DEFAULT_DECIMAL_PLACES = 3;
        private const string DEFAULT_FORMAT_STRING = "%.3";

        #region Float methods

        /// <summary>
        /// Check if value is zero
        /// </summary>
        /// <param name="n"></param>
        /// <returns></returns>
        public static bool FloatZero(float n)
        {
            // A float is counted as zero when its magnitude is below 1E-12, so FloatEqual also
            // treats two values as equal when their difference is below that bound.
            if ( Math.Abs(n) < Common.FLOAT_ZERO)
            {
                return (true);
            }
            else 
            {
                return ( false );
            }
        }

        /// <summary>
        /// Checks whether two numbers are equal with correct accuracy.
        /// </summary>
        /// <param name="n1"></param>
        /// <param name="n2"></param>
        /// <returns></returns>
        public static bool FloatEqual(float n1, float n2)
        {
            if (FloatZero(n1 - n2))
            {
                return (true);
            }
            else
            {
                return (false);
            }
        }

        /// <summary>
        /// Returns both roots of a·x² + b·x + c = 0 as floats. For a = 1, b = -3, c = 2, the
        /// discriminant is 1 and the result is {2, 1}.
        /// </summary>
        public static float[] SolEq2(float a, float b, float c)
        {
            float[] result = new float[2];

            // When a is near zero, the equation is linear and both slots hold -c/b. If b is also
            // near zero, there is no root and both are NaN.
            if (FloatZero(a))
            {
                if (FloatZero(b))
                {
                    result[0] = Single.NaN;
                    result[1] = Single.NaN;
                }
                else
                {
                    result[0] = -c / b;
                    result[1] = -c / b;
                }
            }
            else
            {
                // A negative discriminant means no real roots, so both results become NaN. The
                // first slot takes the + square root and the second the − square root.
                float disc = (float)(b * b - 4 * a * c);
                // Discriminant can not be negative, since the curve would not intercept f.ex the x axis
                if (disc < 0)
                {
                    result[0] = Single.NaN;
                    result[1] = Single.NaN;
                }
                else
                {
                    result[0] = (float)(-b + Math.Sqrt(disc)) / (2 * a);
                    result[1] = (float)(-b - Math.Sqrt(disc)) / (2 * a);
                }
            }

            return result;
        }

        #endregion

        #region Removing -> COMMENTS, EMPTY LINES

        /// <summary>
        /// Removes string with empty lines.
        /// </summary>
        /// <param name="t"></param>
        public static void RemoveEmptyLines(ref String t)
        {
            // "\r" and "\n" are split separately with empty entries removed, so "a\r\n\r\nb"
            // becomes "a\nb" after rejoining with "\n" and trimming.
            String[] separator = new String[] { "\n", "\r" };
            String[] text_lines = t.Split(separator, System.StringSplitOptions.RemoveEmptyEntries);

            StringBuilder sb = new StringBuilder();
            foreach (string line in text_lines)
            {
                String line_to_add = line;
                sb.Append(line_to_add);
                sb.Append("\n");
            }

            t = sb.ToString().Trim();
        }

        /// <summary>
        /// Method removes all comments. 
        /// 
        /// Attention: All comments within strings will be removed.
        /// </summary>
        /// <param name="t"></param>
        /// <returns></returns>
        public static Boolean RemoveComments(ref String t)
        {
            // Remove start-tag@/* ... @+\0*/+end-tag@
            int begintag_index = t.IndexOf("/*");
            while (begintag_index >= 0)
            {
                int endtag_index = t.IndexOf("*/");
                if (endtag_index >= 0 && begintag_index <= endtag_index - 2)
                {
                    // Comment found => Remove it
                    t = t.Remove(begintag_index, endtag_index - begintag_index + "*/".Length);
                    begintag_index = t.IndexOf("/*");
                }
                else
                {
                    // Without a usable closing tag the method returns false. Comments already
                    // removed stay removed in t.
                    return false;
                }
            }

            // Seperate lines
            String[] text_lines = t.Split(new String[] { "\n" }, System.StringSplitOptions.RemoveEmptyEntries);

            // Remove semicolon start-tag@;\0 \n+end-tag@
            StringBuilder sb = new StringBuilder();
            foreach (String line in text_lines)
            {
                // After block comments are gone, each remaining non-empty line is cut at its first
                // ';' and ends with "\n".
                int index = line.IndexOf(";");
                if (index >= 0)
                {
                    sb.Append(line.Remove(index));
                }
                else
                {
                    sb.Append(line);
                }
                sb.Append("\n");
            }

            t = sb.ToString();

            return (true);
        }
        #endregion

        #region GetWords methods

        public static IEnumerable<String> GetWords(String txt)
        {
            // Matches either a run of characters that are neither whitespace nor quotes, or a
            // double-quoted string in which a backslash escapes the next character. For example,
            // NAME "a b" 1 yields three matches.
            Regex rgx = new Regex("[^\\s\"]+|\"(?:[^\"\\\\]+|\\\\.)*\"", RegexOptions.None);

            // Every double quote is removed from each match, so "a b" becomes a b and an escaped
            // \" inside a string loses its quote but keeps the backslash.
            return from object item in rgx.Matches(txt)
                   select ((Match)item).Value.Replace("\"", string.Empty);
        }

        public static double StringToSingle(string s)
        {
            // Parses with the invariant culture, so "1.5" reads as 1.5 whatever the thread culture
            // is.
            return double.Parse(s, CultureInfo.InvariantCulture);
        }

        public static string EnumValueToString<T>(T v, string common_prefix = "")
        {
            // Drops as many leading characters as the prefix is long without checking them, so
            // T_MAP with prefix "T_" gives "MAP".
            return (v.ToString().Remove(0, common_prefix.Length));
        }

        public static T StringToEnumValue<T>(string s, string common_prefix = "")
        {
            foreach (T value in Enum.GetValues(typeof(T)))
            {
                if (value.ToString() == (common_prefix + s))
                {
                    return value;
                }
            }

            // Linear search over all enum values comparing prefix plus s to each name; when none
            // matches, an Exception with an empty message is thrown.
            throw new Exception("");
        }

        public static sbyte BYTES_TO_SBYTE(ref Byte[] b, UInt16 offset)
        {
            // Values above 127 are shifted down by 256. In unchecked arithmetic, 200 becomes 65480
            // as a UInt16 and casts to the sbyte -56.
            UInt16 UBYTE = BYTES_TO_UBYTE(ref b, offset);

            // dö in C# nie je test pre znamienkový bit, takže zmysel len pri NEG.

            if (UBYTE > (Math.Pow(2, 7) - 1))
            {
                // NEG
                UBYTE -= (UInt16)(Math.Pow(2, 8));
            }

            return (SByte)UBYTE;
        }

        public static short BYTES_TO_SWORD(ref Byte[] b, UInt16 offset, Boolean least_significant_byte_first = true)
        {
            // Values above 32767 are read as two's complement by subtracting 65536, so 0xFFFE
            // gives -2.
            UInt16 UWORD = BYTES_TO_UWORD(ref b, offset, least_significant_byte_first);

            // dö in C# nie je test pre znamienkový bit, takže zmysel len pri NEG.

            if (UWORD > (Math.Pow(2, 15) - 1))
            {
                // NEG
                return (Int16)(UWORD - Math.Pow(2, 16));
            }

            return (Int16)UWORD;
        }

        public static Int32 BYTES_TO_SLONG(ref Byte[] b, UInt16 offset, Boolean least_significant_byte_first = true)
        {
            // Values above 2³¹−1 have 2³² subtracted, so 0xFFFFFFFF gives -1.
            UInt32 ULONG = BYTES_TO_ULONG(ref b, offset, least_significant_byte_first);

            // dö in C# nie je test pre znamienkový bit, takže zmysel len pri NEG.

            if (ULONG > (Math.Pow(2, 31) - 1))
            {
                // NEG
                return (Int32)(ULONG - Math.Pow(2, 32));
            }

            return ((Int32)ULONG);
        }

        public static Byte BYTES_TO_UBYTE(ref Byte[] b, UInt16 offset)
        {
            return (Byte)(b[offset]);
        }

        public static UInt16 BYTES_TO_UWORD(ref Byte[] b, UInt16 offset, Boolean least_significant_byte_first = true)
        {
            UInt16 res;

            if (least_significant_byte_first)
            {
                // With the least significant byte first, b = {0x34, 0x12} gives 0x1234; with the
                // other order, the same bytes give 0x3412.
                res = (UInt16)(b[offset + 0] * Math.Pow(2, 0 * 8) + b[offset + 1] * Math.Pow(2, 1 * 8));
            }
            else
            {
                res = (UInt16)(b[offset + 1] * Math.Pow(2, 0 * 8) + b[offset + 0] * Math.Pow(2, 1 * 8));
            }

            return res;
        }

        public static UInt32 BYTES_TO_ULONG(ref Byte[] b, UInt16 offset, Boolean least_significant_byte_first = true)
        {
            UInt32 ULONG;

            if (least_significant_byte_first)
            {
                // The byte at offset is weighted 2⁰ in least-significant-first order and 2²⁴ in
                // the other order.
                ULONG = (UInt32)(b[offset + 0] * Math.Pow(2, 0 * 8) + b[offset + 1] * Math.Pow(2, 1 * 8) +
                                    b[offset + 2] * Math.Pow(2, 2 * 8) + b[offset + 3] * Math.Pow(2, 3 * 8));
            }
            else
            {
                ULONG = (UInt32)(b[offset + 3] * Math.Pow(2, 0 * 8) + b[offset + 2] * Math.Pow(2, 1 * 8) +
                                    b[offset + 1] * Math.Pow(2, 2 * 8) + b[offset + 0] * Math.Pow(2, 3 * 8));
            }

            return ULONG;
        }

        /// BitConverter uses host endianess, so it's necessary to decide whether value have to be swapped or not.
        private static UInt32 bytes_to_uint(byte[] data, int index)
        {
            // Always assembles the four bytes as little-endian into a uint, independent of the
            // host's byte order.
            return (UInt32)((data[index]) |
                             (data[1 + index] << 8) |
                             (data[2 + index] << 16) |
                             (data[3 + index] << 24));

        }

        private static unsafe float FloatFromBytes(byte[] bytes, int a)
        {
            var tmp = bytes_to_uint(bytes, a);
            // Reinterprets the uint's bit pattern as an IEEE 754 single without any numeric
            // conversion.
            return *((float*)(&tmp));
        }
        #region MATH

        public static float BYTES_TO_FLOAT(ref Byte[] b, UInt16 offset, Boolean least_significant_byte_first = true)
        {
            // Endian convert, on a copy so that the caller's buffer stays as it is
            if (!least_significant_byte_first)
            {
                // For most-significant-first data, the four bytes are reversed into a new array so
                // the little-endian assembly reads them correctly.
                return FloatFromBytes(new Byte[] { b[offset + 3], b[offset + 2], b[offset + 1], b[offset + 0] }, 0);
            }

            return FloatFromBytes(b, offset);
        }

        public static Byte[] FloatValueToByteArray(Double d, Int32 size, Boolean least_significant_byte_first)
        {
            Single f = (Single)d;

            // BitConverter yields host-order bytes for the 4-byte single, so they are reversed
            // only when the requested order differs from the host's.
            if (least_significant_byte_first == BitConverter.IsLittleEndian)
            {
                return BitConverter.GetBytes(f);
            }
            else
            {
                return BitConverter.GetBytes(f).Reverse().ToArray();
            }
        }

        public static Byte[] IntValueToByteArray(Double d, Int32 size, Boolean least_significant_byte_first)
        {
            Byte[] b = new Byte[size];

            // A negative value is moved into the unsigned range for the given width, so -1 with
            // size 2 becomes 65535.
            if (d < 0)
            {
                // translate to the universe
                d += Math.Pow(2, size * 8);
            }

            Int64 temp = (Int64)d;

            for (Int32 i = (size - 1); i >= 0; i--)
            {
                // Bytes are produced from the most significant position downward; x is the current
                // remainder divided by 256^i.
                Int64 x = (Int64)(temp / Math.Pow(2, i * 8));

                // A quotient above 255 is clamped. For example, 70000 with size 2 gives 255 at the
                // top position, and the remainder 4720 also clamps, so the result saturates to
                // 0xFF 0xFF.
                if (x > Byte.MaxValue)
                {
                    x = Byte.MaxValue;
                }

                Int32 index = i;

                // Position i is byte significance. For most-significant-first output, it is
                // mirrored, so position i of size 4 goes to index 3 − i.
                if (!least_significant_byte_first)
                {
                    index = (size - 1) - i;
                }

                b[index] = (Byte)(x);
                // Subtracts the weight of the byte just written so the next, lower position sees
                // only the rest. For 65535 with size 2, 255·256 is removed, leaving 255.
                temp -= (Int64)(b[index] * Math.Pow(2, i * 8));
            }

            return (b);
        }

        #endregion

        #endregion

        #region EXTERN_ARRAY_FROM_ASAP

        public static String FixDegreeChar(String s)
        {
            // The two characters U+00C2 U+00B0 are what the UTF-8 bytes of "°" become when each
            // byte is read as one character; only an exact match is replaced.
            if (s == Convert.ToChar(0xC2) + Convert.ToChar(0xB0).ToString())
            {
                return "°";
            }
            else
            {
                return s;
            }
        }

        public static bool IsSpacer(Char c)
        {
            // Only space, carriage return, newline and tab count as spacers.
            switch (c)
            {
                // space
                case ' ': { return true; }
                // return
                case '\r': { return true; }
                // newline                   
                case '\n': { return true; }
                // TAB                   
                case '\t': { return true; }
            }

            return false;
        }

        public static String GetFormatExpression(String format_string)
        {
            // "%8.3" leads to "N8G3": the width before the point becomes an N part and the digits
            // after it become a G part. Without a width, as in "%.3", only "G3" is returned.
            Byte format_string_int = This_GetDecimalPlaces(format_string);

            if (format_string_int >= MAX_DECIMAL_PLACES)
            {
                format_string = DEFAULT_FORMAT_STRING;
            }

            String format_exp = "";

            format_string = format_string.Trim();
            String buff = format_string;
            //remove first char - %
            if (buff.StartsWith("%"))
            {
                buff = buff.Remove(0, 1);
            }
            else
            {
                return "";
            }

            int pointIndex = buff.IndexOf('.');

            if (pointIndex == -1)
            {
                return "";
            }

            String pred_pointStr;
            if (pointIndex == 0)
            {
                pred_pointStr = "0";
            }
            else
            {
                pred_pointStr = buff.Substring(0, pointIndex);
            }

            String za_pointStr;

            // A trailing letter such as the f in "%.3f" gives a difference above 9, so that last
            // character is left out of the decimal digits.
            if (buff[buff.Length - 1] - '0' <= 9)
            {
                za_pointStr = buff.Substring(pointIndex + 1, buff.Length - pointIndex - 1);
            }
            else
            {
                za_pointStr = buff.Substring(pointIndex + 1, buff.Length - pointIndex - 2);
            }

            // Both numbers are parsed as Byte, so text that is not a number from 0 to 255 makes
            // Parse throw.
            Int32 pred_point = Byte.Parse(pred_pointStr);
            Int32 za_point = Byte.Parse(za_pointStr);

            format_exp = "";

            // Only a non-zero width adds the N part.
            if (pred_point > 0)
            {
                // number will be rounded!
                format_exp = "N" + Convert.ToString(pred_point);
            }
            else
            {
                format_exp = "";
            }

            format_exp += "G" + Convert.ToString(za_point);

            return format_exp;
        }

        public static String GetFormatExpressionForMaps(String format_string)
        {
            Byte format_string_int = This_GetDecimalPlaces(format_string);

            if (format_string_int >= MAX_DECIMAL_PLACES)
            {
                format_string = DEFAULT_FORMAT_STRING;
            }

            format_string = format_string.Trim();
            String buff = format_string;
            //remove first char - %
            if (buff.StartsWith("%"))
            {
                buff = buff.Remove(0, 1);
            }
            else
            {
                return "";
            }

            int pointIndex = buff.IndexOf('.');

            if (pointIndex == -1)
            {
                return "";
            }

            String pred_pointStr;
            if (pointIndex == 0)
            {
                pred_pointStr = "0";
            }
            else
            {
                pred_pointStr = buff.Substring(0, pointIndex);
            }

            String za_pointStr;

            if (buff[buff.Length - 1] - '0' <= 9)
            {
                za_pointStr = buff.Substring(pointIndex + 1, buff.Length - pointIndex - 1);
            }
            else
            {
                za_pointStr = buff.Substring(pointIndex + 1, buff.Length - pointIndex - 2);
            }

            Int32 pred_point = Byte.Parse(pred_pointStr);
            Int32 za_point = Byte.Parse(za_pointStr);

            // Returns only the opening "{0:" followed by the decimal count, so "%8.3" gives
            // "{0:3".
            return "{0:" + Convert.ToString(za_point);
        }

        public static Byte GetDecimalPlaces(String format_string)
        {
            Byte format_string_int = This_GetDecimalPlaces(format_string);
            // Counts at or above MAX_DECIMAL_PLACES fall back to 3.
            if (format_string_int < MAX_DECIMAL_PLACES)
            {
                return format_string_int;
            }
            else
            {
                return DEFAULT_DECIMAL_PLACES;
            }
        }

        private static Byte This_GetDecimalPlaces(String format_string)
        {
            format_string = format_string.Trim();
            String buff = format_string;

            //remove first char - %
            if (buff.StartsWith("%"))
            {
                buff = buff.Remove(0, 1);
            }
            else
            {
                return 0;
            }
            int pointIndex = buff.IndexOf('.');

            if (pointIndex == -1)
            {
                return 0;
            }

            String za_pointStr;

            // Same digit extraction as in GetFormatExpression. Text without a leading "%" or
            // without a "." yields 0, and "%.3f" yields 3.
            if (buff[buff.Length - 1] - '0' <= 9)
            {
                za_pointStr = buff.Substring(pointIndex + 1, buff.Length - pointIndex - 1);
            }
            else
            {
                za_pointStr = buff.Substring(pointIndex + 1, buff.Length - pointIndex - 2);
            }

            return Byte.Parse(za_pointStr);
        }

        public static String FormatNumber(Double num, String format_string)
        {
            // Builds a fixed-point specifier from the decimal count, so "%8.3" gives "F3".
            String format_exp = "F" + GetDecimalPlaces(format_string);

            // Formats with the current thread culture, then replaces every "." with ",". For
            // example, 3.14159 with "%8.3" gives "3,142" when the culture uses a point.
            String formatted_number = string.Format(Thread.CurrentThread.CurrentCulture, "{0:" + format_exp + "}", num).Replace(".", ",");
            return (formatted_number);
        }

        #endregion
    }
}
