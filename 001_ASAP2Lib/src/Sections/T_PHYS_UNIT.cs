using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_PHYS_UNIT : SectionBase
    {
        public enum Fields
        {
            F_Unit
        }

        public T_PHYS_UNIT(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public string P_Unit { get { return Common.FixDegreeChar(Params[(int)Fields.F_Unit]); } }
    }
}
