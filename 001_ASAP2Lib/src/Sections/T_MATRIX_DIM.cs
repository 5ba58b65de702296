/*
 * Exposes the three matrix dimensions as unsigned 16-bit values. Convert.ToUInt16 throws on
 * non-numeric or out-of-range parameters.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    /** As defined in the standard */
    public class T_MATRIX_DIM : SectionBase
    {
        public enum Fields{ F_xDim, F_yDim, F_zDim }
        public UInt16 P_xDim { get { return Convert.ToUInt16(Params[(int)Fields.F_xDim]); } }
        public UInt16 P_yDim { get { return Convert.ToUInt16(Params[(int)Fields.F_yDim]); } }
        public UInt16 P_zDim { get { return Convert.ToUInt16(Params[(int)Fields.F_zDim]); } }

        public T_MATRIX_DIM(KeyWords.Value v, List<string> items) : base(v, items) {
            ProcessParams<Fields>();
        }

        public UInt16 NumberOfValues()
        {
            // The int product is cast to 16 bits. For example, 4*5*1 gives 20, but in an unchecked
            // context 300*300*1 wraps to 24464.
            return (UInt16)(P_xDim * P_yDim * P_zDim);
        }

    }
}
