using System;


namespace ASAP2Lib
{
  public class E_DataType
  {
    #region Enum
    public enum Values {
      T_UBYTE,
      T_SBYTE,
      T_UWORD,
      T_SWORD,
      T_ULONG,
      T_SLONG,
      T_A_UINT64,
      T_A_INT64,
      T_FLOAT32_IEEE,
      T_FLOAT64_IEEE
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

    #region Conversions
    private Values _value;
    private bool _least_significant_byte_first;

    public E_DataType(Values v, bool least_significant_byte_first)
    {
      _value = v;
      _least_significant_byte_first = least_significant_byte_first;
    }

    public byte Get_Size()
    {
      switch (_value)
      {
        case Values.T_UBYTE: case Values.T_SBYTE: return 1;
        case Values.T_UWORD: case Values.T_SWORD: return 2;
        case Values.T_ULONG: case Values.T_SLONG: case Values.T_FLOAT32_IEEE: return 4;
        default: return 8;
      }
    }

    public static int MaskNumberOfOne(uint mask)
    {
      int n = 0;
      for (; mask != 0; mask >>= 1) n += (int)(mask & 1);
      return n;
    }

    /// <summary>
    /// Reads an integer in the byte order of the ECU. A bit mask (UInt32.MaxValue = none) selects the bits,
    /// shifted down to bit 0; without one, signed types are sign extended.
    /// </summary>
    public long Convert_Bytes_To_INT_Value(ref byte[] b, ushort offset, uint bit_mask)
    {
      int size = Get_Size();
      ulong u = 0;
      for (int i = 0; i < size; i++)
      {
        u |= (ulong)b[offset + (_least_significant_byte_first ? i : size - 1 - i)] << (8 * i);
      }
      if (bit_mask != UInt32.MaxValue)
      {
        u &= bit_mask;
        for (uint m = bit_mask; m != 0 && (m & 1) == 0; m >>= 1) u >>= 1;
        return (long)u;
      }
      bool signed = _value == Values.T_SBYTE || _value == Values.T_SWORD || _value == Values.T_SLONG || _value == Values.T_A_INT64;
      int shift = 64 - 8 * size;
      return signed ? ((long)(u << shift)) >> shift : (long)u;
    }

    public float Convert_Bytes_To_FLOAT_Value(ref byte[] b, ushort offset)
    {
      return Common.BYTES_TO_FLOAT(ref b, offset, _least_significant_byte_first);
    }

    public byte[] Convert_INT_Value_To_Bytes(long v)
    {
      int size = Get_Size();
      byte[] r = new byte[size];
      for (int i = 0; i < size; i++)
      {
        r[_least_significant_byte_first ? i : size - 1 - i] = (byte)(v >> (8 * i));
      }
      return r;
    }

    public byte[] Convert_FLOAT_Value_To_Bytes(ref double v)
    {
      return Common.FloatValueToByteArray(v, Get_Size(), _least_significant_byte_first);
    }
    #endregion


  } // end of E_DataType

}
