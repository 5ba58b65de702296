/*
 * Wraps a section whose one parameter is the deposit mode, converted by E_DepositType.ToValue on
 * every read.
 */
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_DEPOSIT : SectionBase
    {
        public enum Fields
        {
            F_Mode
        }

        public T_DEPOSIT(KeyWords.Value v, List<string> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public E_DepositType.Values P_Mode { get { return E_DepositType.ToValue(Params[(int)Fields.F_Mode]); } }
    }
}
