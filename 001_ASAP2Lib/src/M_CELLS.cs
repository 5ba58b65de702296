using System;
using ASAP2Lib.Sections;

namespace ASAP2Lib
{
  /// <summary>
  /// Cell values of a CHARACTERISTIC (VALUE, VAL_BLK, CURVE, MAP, ASCII).
  /// </summary>
  public class M_CELLS : M_VECTOR
  {
    public T_CHARACTERISTIC CurrentSection { get; private set; }

    public M_CELLS(T_CHARACTERISTIC s, UInt16 count)
      : base(s.P_Name, s.Get_Unit(), count, s.Get_RECORD_LAYOUT__DataType_Size())
    {
      CurrentSection = s;
    }

    public void RefreshPhysValues()
    {
      for (int i = 0; i < PhysValues.Length; i++)
      {
        // an ASCII string keeps one character per cell
        PhysValues[i] = CurrentSection.Is_Type_ASCII ? ((char)Data[i]).ToString() : CurrentSection.Bytes_to_PHYS(Data, (UInt16)(i * m_size));
      }
    }
  }
}
