/*
 * Wraps a section whose only parameter is a display string, returned unchanged from Params index
 * 0.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_DEFAULT_VALUE : SectionBase
    {
        public enum Fields
        {
            F_DisplayString
        }

        public T_DEFAULT_VALUE(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public string P_DisplayString { get { return Params[(int)Fields.F_DisplayString]; } }
    }
}
