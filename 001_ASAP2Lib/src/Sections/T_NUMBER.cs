using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_NUMBER : SectionBase
    {
        public enum Fields
        {
            F_Number
        }

        public T_NUMBER(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public UInt16 P_Number { get { return Convert.ToUInt16(Params[(int)Fields.F_Number]); } }
    }
}
