/*
 * Generates the breakpoints of a fixed axis from an offset, a step and a count, and returns each
 * breakpoint as formatted text.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_FIX_AXIS_PAR_DIST : SectionBase
    {
        public enum Fields
        {
            F_Offset, F_Distance, F_Numberapo
        }

        public T_FIX_AXIS_PAR_DIST(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        /// <summary>
        /// Convert.ToInt16 limits both offset and distance to -32768 through 32767.
        /// </summary>
        public short P_Offset
        {
            get
            {
                return System.Convert.ToInt16(Params[(int)Fields.F_Offset]);
            }
        }

        public short P_Distance
        {
            get
            {
                return System.Convert.ToInt16(Params[(int)Fields.F_Distance]);
            }
        }

        public ushort P_Numberapo
        {
            get
            {
                return System.Convert.ToUInt16(Params[(int)Fields.F_Numberapo]);
            }
        }

        string FormatNumber(float v, string format_string)
        {
            // Pads the formatted number with MAGIC.SPACE on both sides and replaces every
            // MAGIC.COMMA_STR with MAGIC.DOT_STR.
            return string.Format(MAGIC.SPACE + Common.GetFormatExpression(format_string) + MAGIC.SPACE, v).Replace(MAGIC.COMMA_STR, MAGIC.DOT_STR);
        }

        /// <summary>
        /// Point i is offset + i * distance, computed in int and widened to float; offset 5,
        /// distance 10 and count 3 give 5, 15 and 25. Each property is parsed again on every pass,
        /// and a count of 0 returns an empty array.
        /// </summary>
        public string[] Get_PHYS_Values(string format_string)
        {
            string[] strings = new string[P_Numberapo];
            for (int i = 0; i < P_Numberapo; i++)
            {
                strings[i] = FormatNumber(P_Offset + i * P_Distance, format_string);
            }
            return strings;
        }
    }
}
