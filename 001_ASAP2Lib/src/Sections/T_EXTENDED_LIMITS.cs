/*
 * Exposes the lower and upper extended limits as doubles, parsed with the invariant culture on
 * every read.
 */
using System.Collections.Generic;
using System.Globalization;

namespace ASAP2Lib.Sections
{
    public class T_EXTENDED_LIMITS : SectionBase
    {
        public enum Fields
        {
            F_LowerLimit = 0,
            F_UpperLimit = 1,
        }

        public T_EXTENDED_LIMITS(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public double P_LowerLimit
        {
            get
            {
                // A value below -7.922816251426434E+28 is replaced by -7.922816251426434E+27,
                // which is ten times smaller in magnitude. For example, -1E+30 returns about
                // -7.92E+27, while -1E+20 is returned unchanged.
                double d = (double)double.Parse(Params[(int)Fields.F_LowerLimit], CultureInfo.InvariantCulture);
                if(d < -7.922816251426434E+28)
                {
                    return -7.922816251426434E+27;
                }
                else
                {
                    return d;
                }
            }
        }
        public double P_UpperLimit
        {
            get
            {
                // This mirrors the lower limit: a value above 7.922816251426434E+28 becomes
                // 7.922816251426434E+27, and anything at or below that threshold is returned as
                // parsed.
                double d = (double)double.Parse(Params[(int)Fields.F_UpperLimit], CultureInfo.InvariantCulture);
                if (d > 7.922816251426434E+28)
                {
                    return 7.922816251426434E+27;
                }
                else
                {
                    return d;
                }
            }
        }
    }
}
