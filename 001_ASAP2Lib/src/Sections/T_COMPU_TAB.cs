/*
 * Holds the header of a numeric conversion table: name, description, conversion type and pair
 * count, each read from Params by its Fields index on access. T_COMPU_METHOD.InitComponents looks
 * it up by name for T_TAB_NOINTP.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_COMPU_TAB : SectionBase
    {
        public enum Fields
        {
            F_Name, F_LongIdentifier, F_ConversionType, F_NumberValuePairs
        }
        public T_COMPU_TAB(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }
        public string P_Name { get { return Params[(int)Fields.F_Name]; } }
        public string P_LongIdentifier { get { return Params[(int)Fields.F_LongIdentifier]; } }
        public E_ConversionType.Values P_ConversionType { get { return E_ConversionType.ToValue(Params[(int)Fields.F_ConversionType]); } }
        /// <summary>
        /// Convert.ToUInt16 throws OverflowException for negative text or for values above 65535.
        /// </summary>
        public UInt16 P_NumberValuePairs { get { return Convert.ToUInt16(Params[(int)Fields.F_NumberValuePairs]); } }
    }
}
