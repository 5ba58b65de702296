using System;
using ASAP2Lib.Sections;

namespace ASAP2Lib
{
  /// <summary>
  /// Axis of a CURVE or MAP whose points are stored in an AXIS_PTS (COM_AXIS).
  /// </summary>
  public class M_AXIS : M_VECTOR
  {
    private T_AXIS_DESCR m_descr;

    public M_AXIS(T_AXIS_DESCR ad)
      : base(ad.P_InputQuantity, ad.Get_Unit(), ad.P_MaxAxisPoints, ad.O_AxisPts == null ? (byte)0 : ad.O_AxisPts.Get_RECORD_LAYOUT__DataType_Size())
    {
      m_descr = ad;
    }

    public UInt16 NumPoints { get { return m_descr.P_MaxAxisPoints; } }
    public decimal UpperLimit { get { return (decimal)m_descr.P_UpperLimit; } }
    public decimal LowerLimit { get { return (decimal)m_descr.P_LowerLimit; } }
    public int DecimalPlaces { get { return Common.GetDecimalPlaces(m_descr.Get_FormatString()); } }

    public void RefreshPhysValues()
    {
      for (int i = 0; i < NumPoints; i++)
      {
        PhysValues[i] = m_descr.O_AxisPts.Bytes_to_PHYS(Data, (UInt16)(i * m_size));
      }
    }
  }
}
