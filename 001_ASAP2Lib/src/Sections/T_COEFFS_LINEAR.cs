/*
 * Exposes the two coefficients of a linear conversion as floats, parsed invariantly on each read;
 * T_COMPU_METHOD uses them as physical = a * raw + b.
 */
using System.Collections.Generic;
using System.Globalization;

namespace ASAP2Lib.Sections
{
    public class T_COEFFS_LINEAR : SectionBase
    {
        public enum Fields
        {
            /// <summary>
            /// F_a maps to Params index 0 and F_b to index 1.
            /// </summary>
            F_a, F_b
        }

        public T_COEFFS_LINEAR(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public float P_a
        {
            get
            {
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
    }
}
