using System;


namespace ASAP2Lib
{
  public class E_IndexMode
  {
    #region Enum
    public enum Values {
      T_ALTERNATE_CURVES,
      T_ALTERNATE_WITH_X,
      T_ALTERNATE_WITH_Y,
      T_COLUMN_DIR,
      T_ROW_DIR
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


  } // end of E_IndexMode

}
