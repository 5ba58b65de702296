/*
 * Converts the four address-type enum members to and from text through the shared Common helpers,
 * passing the "T_" prefix every member name carries.
 */
using System;


namespace ASAP2Lib
{
  public class E_AddrType
  {
    #region Enum
    public enum Values {
      T_PBYTE,
      T_PWORD,
      T_PLONG,
      T_DIRECT
      } // end of Values

    const string NAME = "T_";

    public static string ToString(Values k)
    {
      return Common.EnumValueToString(k, NAME);
    }

    public static Values ToValue(string s)
    {
      return Common.StringToEnumValue<Values>(s, NAME);
    }
    #endregion


  } // end of E_AddrType

}
