/*
 * Exposes four parameters: a position as ushort and three enumerated settings, each converted from
 * its parameter string on every read.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_FNC_VALUES : SectionBase
    {
        public enum Fields
        {
            F_Position, F_DataType, F_IndexMode, F_AddressType
        }

        public T_FNC_VALUES(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public ushort P_Position
        {
            get
            {
                // Convert.ToUInt16 throws OverflowException for negative text or values above
                // 65535.
                return System.Convert.ToUInt16(Params[(int)Fields.F_Position]);
            }
        }

        public E_DataType.Values P_DataType
        {
            get
            {
                return E_DataType.ToValue(Params[(int)Fields.F_DataType]);
            }
        }

        public E_IndexMode.Values P_IndexMode
        {
            get
            {
                return E_IndexMode.ToValue(Params[(int)Fields.F_IndexMode]);
            }
        }

        public E_AddrType.Values P_AddressType
        {
            get
            {
                return E_AddrType.ToValue(Params[(int)Fields.F_AddressType]);
            }
        }
    }
}
