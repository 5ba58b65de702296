using System;


namespace ASAP2Lib
{
  public class E_DepositType
  {
    #region Enum
    public enum Values {
      T_ABSOLUTE,
      T_DIFFERENCE
      } // end of Values

    const string NAME = "T_";

    public static string ToString(Values k)
    {
      return Common.EnumValueToString<Values>(k, NAME);
    }

    public static Values ToValue(string s)
    {
      return Common.StringToEnumValue<Values>(s, NAME);
    }
    #endregion


  } // end of E_DepositType

}
