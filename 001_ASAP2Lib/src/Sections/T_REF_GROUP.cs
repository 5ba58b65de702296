/*
 * Wraps a section whose only parameter is a name, read from Params index 0 on each access.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_REF_GROUP : SectionBase
    {
        public enum Fields
        {
            F_Name
        }
        public T_REF_GROUP(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }
        public string P_Name { get { return Params[(int)Fields.F_Name]; } }
        
    }
}
