/*
 * Wraps a section whose one parameter is a format string, returned unchanged from Params index 0.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_FORMAT : SectionBase
    {
        public enum Fields
        {
            F_FormatString
        }
        public T_FORMAT(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public string P_FormatString
        {
            get
            {
                return Params[(int)Fields.F_FormatString];
            }
        }
    }
}
