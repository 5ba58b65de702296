using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_NO_AXIS_PTS_X : SectionBase
    {
        public enum Fields
        {
            F_Position,
            F_DataType
        }

        public T_NO_AXIS_PTS_X(KeyWords.Value v, List<String> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public UInt16 P_Position { get { return Convert.ToUInt16(Params[(int)Fields.F_Position]); } }
        public E_DataType.Values P_DataType { get { return E_DataType.ToValue(Params[(int)Fields.F_DataType]); } }
    }
}
