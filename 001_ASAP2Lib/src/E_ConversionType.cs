using System;


namespace ASAP2Lib
{
  public class E_ConversionType
  {
    #region Enum
    public enum Values {
      T_IDENTICAL,
      T_FORM,
      T_LINEAR,
      T_RAT_FUNC,
      T_TAB_INTP,
      T_TAB_NOINTP,
      T_TAB_VERB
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


  } // end of E_ConversionType

}
