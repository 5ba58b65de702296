using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_PROJECT : SectionBase
    {
        public enum Fields
        {
            F_Name, F_LongIdentifier
        }

        public T_PROJECT(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        /// <summary>
        /// The module named ident; "" gives the first module.
        /// </summary>
        public T_MODULE GetParam_MODULE(string ident)
        {
            return GetParam<T_MODULE>(ident);
        }
    }
}
