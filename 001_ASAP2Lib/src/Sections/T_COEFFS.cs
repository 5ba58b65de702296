/*
 * Exposes the six numeric coefficients of a coefficient section as floats, parsed from the base
 * class's parameter strings each time a property is read. T_COMPU_METHOD reads them to evaluate or
 * invert a rational-function conversion.
 */
using System.Collections.Generic;
using System.Globalization;

namespace ASAP2Lib.Sections
{
    public class T_COEFFS : SectionBase
    {
        /// <summary>
        /// Declaration order fixes each coefficient's position: the enum is passed to
        /// ProcessParams, and each property casts its member to an index into Params, so F_a is
        /// index 0 and F_f is index 5.
        /// </summary>
        public enum Fields
        {
            F_a, F_b, F_c, F_d, F_e, F_f

        }
        public T_COEFFS(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public float P_a
        {
            get
            {
                // Invariant parsing makes the dot the decimal separator on any machine culture, so
                // "1.5" gives 1.5; a malformed string throws FormatException when this getter
                // runs.
                return float.Parse(Params[(int)Fields.F_a], NumberFormatInfo.InvariantInfo);
            }
        }

        public float P_b
        {
            get
            {
                return float.Parse(Params[(int)Fields.F_b], NumberFormatInfo.InvariantInfo);
            }
        }

        public float P_c
        {
            get
            {
                return float.Parse(Params[(int)Fields.F_c], NumberFormatInfo.InvariantInfo);
            }
        }

        public float P_d
        {
            get
            {
                return float.Parse(Params[(int)Fields.F_d], NumberFormatInfo.InvariantInfo);
            }
        }

        public float P_e
        {
            get
            {
                return float.Parse(Params[(int)Fields.F_e], NumberFormatInfo.InvariantInfo);
            }
        }

        public float P_f
        {
            get
            {
                return float.Parse(Params[(int)Fields.F_f], NumberFormatInfo.InvariantInfo);
            }
        }
    }


}
