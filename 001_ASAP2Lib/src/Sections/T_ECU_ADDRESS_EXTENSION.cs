/*
 * Reads the address-extension parameter as a signed 16-bit value, from hex or decimal text.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_ECU_ADDRESS_EXTENSION : SectionBase
    {
        public enum Fields
        {
            F_Extension
        }

        public T_ECU_ADDRESS_EXTENSION(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public short P_Extension
        {
            get
            {
                string s = Params[(int)Fields.F_Extension];
                // In base 16, Convert.ToInt16 reads the bits as two's complement, so "0xFFFF"
                // gives -1. In decimal, values above 32767 throw OverflowException.
                if (s.StartsWith("0x", System.StringComparison.OrdinalIgnoreCase))
                    return System.Convert.ToInt16(s.Remove(0, 2), 16);
                return System.Convert.ToInt16(s, 10);
            }
        }
    }
}
