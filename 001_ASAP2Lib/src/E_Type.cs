using System;


namespace ASAP2Lib
{
  public class E_Type
  {
    #region Enum
    public enum Values {
      T_ASCII,
      T_CURVE,
      T_MAP,
      T_CUBOID,
      T_CUBE_4,
      T_CUBE_5,
      T_VAL_BLK,
      T_VALUE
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


  } // end of E_Type

}
