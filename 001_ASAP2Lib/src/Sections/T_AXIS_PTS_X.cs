/*
 * Holds the X-axis part of a record layout: position, data type, index order and addressing. Each
 * is parsed from its Params slot on every read.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_AXIS_PTS_X : SectionBase
    {
        new public enum Fields
        {
            /// <summary>
            /// The enum's order gives the Params index used by each property, so the four members
            /// must follow the item order.
            /// </summary>
            F_Position,
            F_DataType,
            F_IndexIncr,
            F_Addressing
        }

        public T_AXIS_PTS_X(KeyWords.Value v, List<String> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }


        public UInt16 P_Position { get { return Convert.ToUInt16(Params[(int)Fields.F_Position]); } }
        /// <summary>
        /// The three enum-typed properties convert the raw text through each type's ToValue on
        /// every access; nothing is cached.
        /// </summary>
        public E_DataType.Values P_DataType { get { return E_DataType.ToValue(Params[(int)Fields.F_DataType]); } }
        public E_IndexOrder.Values P_IndexIncr { get { return E_IndexOrder.ToValue(Params[(int)Fields.F_IndexIncr]); } }
        public E_AddrType.Values P_Addressing { get { return E_AddrType.ToValue(Params[(int)Fields.F_Addressing]); } }
    }
}
