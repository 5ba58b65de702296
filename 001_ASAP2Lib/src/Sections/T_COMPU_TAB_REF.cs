/*
 * Holds the single parameter that names a conversion table; T_COMPU_METHOD.InitComponents uses
 * P_ConversionTable as the key into the module's table dictionaries.
 */
using ASAP2Lib.Sections;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_COMPU_TAB_REF : SectionBase
    {
        public enum Fields
        {
            F_ConversionTable

        }
        public T_COMPU_TAB_REF(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public string P_ConversionTable
        {
            get
            {
                return Params[(int)Fields.F_ConversionTable];
            }
        }
    }
}
