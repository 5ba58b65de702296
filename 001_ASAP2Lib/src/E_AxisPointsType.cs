/*
 * Converts the five axis-points enum values to text and back through the shared Common helpers,
 * each call passing the "T_" prefix that all member names start with.
 */
using System;


namespace ASAP2Lib
{
  public class E_AxisPointsType
  {
    #region Enum
    public enum Values {
      T_CURVE_AXIS,
      T_COM_AXIS,
      T_FIX_AXIS,
      T_RES_AXIS,
      T_STD_AXIS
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


  } // end of E_AxisPointsType

}
