using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_REF_MEASUREMENT : SectionBase
    {
        public enum Fields
        {
            F_Groups  //  used by T_REF_GROUP
        }

        public T_REF_MEASUREMENT(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public string[] P_Identifiers
        {
            get { return _unprocessed_items.ToArray(); }
        }
    }
}
