using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_READ_ONLY : SectionBase
    {
        public T_READ_ONLY(KeyWords.Value v, List<string> items) : base(v, items) { /* there is no parameters for READ_ONLY */ }
    }
}
