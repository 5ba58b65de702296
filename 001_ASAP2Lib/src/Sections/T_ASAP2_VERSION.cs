/*
 * Holds a section whose two parameters, a version number and an upgrade number, are parsed from
 * Params as UInt16 values and joined with the keyword's name by ToString.
 */
using System;
using System.Collections.Generic;

namespace ASAP2Lib.Sections
{
    public class T_ASAP2_VERSION : SectionBase
    {
        new public enum Fields
        {
            F_VersionNo,
            F_UpgradeNo
        }

        public T_ASAP2_VERSION(KeyWords.Value v, List<String> items) : base(v, items)
        {
            ProcessParams<Fields>();
        }

        public UInt16 P_VersionNo { get { return Convert.ToUInt16(Params[(int)Fields.F_VersionNo]); } }
        public UInt16 P_UpgradeNo { get { return Convert.ToUInt16(Params[(int)Fields.F_UpgradeNo]); } }

        /// <summary>
        /// Rebuilds a space-separated line from the keyword name looked up for Value and the two
        /// numbers; for example, parameters "1" and "60" give that name followed by " 1 60".
        /// Numbers are printed without leading zeros because they pass through UInt16.
        /// </summary>
        public override String ToString()
        {
            return  "" + 
                KeyWordOrderedDictionaryNames[Value] + " " +
                P_VersionNo.ToString() +
                " " +
                P_UpgradeNo.ToString();
        }
    }
}
