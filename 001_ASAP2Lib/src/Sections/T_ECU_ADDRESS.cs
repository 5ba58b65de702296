/*
 * Reads the address parameter as an unsigned 32-bit value, accepting hex or decimal text.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_ECU_ADDRESS : SectionBase
    {
        public enum Fields
        {
            F_Address
        }

        public T_ECU_ADDRESS(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public uint P_Address
        {
            get
            {
                var v = Params[(int)Fields.F_Address];

                // A 0x or 0X prefix selects base 16, so "0x1A" gives 26; anything else is read as
                // decimal. Values beyond 32 bits throw OverflowException.
                if(v.ToUpper().StartsWith("0X"))
                {
                    v = v.Remove(0, 2);
                    return System.Convert.ToUInt32(v, 16);
                }
                else
                {
                    return System.Convert.ToUInt32(v);
                }
                
            }
        }
    }
}
