/*
 * Holds a section whose single parameter names a set of axis points; the axis description looks
 * that name up in the module's axis-points dictionary.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_AXIS_PTS_REF : SectionBase
    {
        new public enum Fields
        {
            F_AxisPoints
        }

        public T_AXIS_PTS_REF(KeyWords.Value v, List<String> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public String P_AxisPoints { get { return Params[(int)Fields.F_AxisPoints]; } }
    }
}
