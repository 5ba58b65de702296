/*
 * Converts the four byte-order enum values to and from strings; both methods defer to Common and
 * pass the "T_" prefix every member carries.
 */
using System;


namespace ASAP2Lib
{
  public class E_ByteOrder
  {
    #region Enum
    public enum Values {
      T_LITTLE_ENDIAN,
      T_BIG_ENDIAN,
      T_MSB_LAST,
      T_MSB_FIRST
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


  } // end of E_ByteOrder

}
