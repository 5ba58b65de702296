using System;


namespace ASAP2Lib
{
  public class E_IndexOrder
  {
    #region Enum
    public enum Values {
      T_INDEX_INCR,
      T_INDEX_DECR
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


  } // end of E_IndexOrder

}
