/*
 * Holds a section with one alignment-border parameter and returns it as a UInt16 parsed from the
 * first Params entry whenever the property is read.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_ALIGNMENT_FLOAT64_IEEE : SectionBase
    {
        new public enum Fields
        {
            F_AlignmentBorder
        }

        public T_ALIGNMENT_FLOAT64_IEEE(KeyWords.Value v, List<String> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public UInt16 P_AlignmentBorder { get { return Convert.ToUInt16(Params[(int)Fields.F_AlignmentBorder]); } }
    }
}
