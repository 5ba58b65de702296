/*
 * Holds a section with one mask parameter, parsed on read as hexadecimal when prefixed with "0x"
 * and otherwise as decimal.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_BIT_MASK : SectionBase
    {
        new public enum Fields
        {
            F_Mask
        }

        public T_BIT_MASK(KeyWords.Value v, List<String> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        /// <summary>
        /// "0x0F" yields 15 and "255" yields 255. Text beyond 32 bits, such as nine hex digits,
        /// throws an overflow error.
        /// </summary>
        public UInt32 P_Mask { get { String s = (Params)[(int)Fields.F_Mask]; return s.StartsWith("0x", StringComparison.OrdinalIgnoreCase) ? Convert.ToUInt32(s.Remove(0, 2), 16) : Convert.ToUInt32(s, 10); } }
    }
}
