/*
 * Exposes five parameters: name, description, a 16-bit count, a data type and an address type,
 * each converted from its string on every read.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_RECORD : SectionBase
    {
        public enum Fields
        {
            F_Name, F_LongIdentifier, F_MaxOryCoordinate, F_DataType, F_AddressType
        }

        public T_RECORD(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public string P_Name { get { return Params[(int)Fields.F_Name]; } }
        public string P_LongIdentifier { get { return Params[(int)Fields.F_LongIdentifier]; } }
        /// <summary>
        /// Convert.ToUInt16 throws OverflowException for negative text or for values above 65535.
        /// </summary>
        public UInt16 P_MaxOryCoordinate { get { return Convert.ToUInt16(Params[(int)Fields.F_MaxOryCoordinate]); } }
        public E_DataType.Values P_DataType { get { return E_DataType.ToValue(Params[(int)Fields.F_DataType]); } }
        public E_AddrType.Values P_AddressType { get { return E_AddrType.ToValue(Params[(int)Fields.F_AddressType]); } }
    }
}
