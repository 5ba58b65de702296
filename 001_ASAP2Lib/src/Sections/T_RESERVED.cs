/*
 * Wraps a section whose one parameter is a data size, converted to an unsigned 32-bit value on
 * each read.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_RESERVED : SectionBase
    {
        public enum Fields
        {
            F_DataSize
        }

        public T_RESERVED(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public uint P_DataSize
        {
            get { return (uint)System.Convert.ToUInt32(Params[(int)Fields.F_DataSize]); }
        }
    }
}
