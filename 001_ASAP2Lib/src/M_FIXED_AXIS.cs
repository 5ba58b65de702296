using System;
using ASAP2Lib.Sections;

namespace ASAP2Lib
{
  /// <summary>
  /// Axis of a CURVE or MAP whose points are not stored in the ECU (FIX_AXIS).
  /// </summary>
  public class M_FIXED_AXIS
  {
    public UInt16 NumPoints { get; private set; }

    public M_FIXED_AXIS(T_AXIS_DESCR ad)
    {
      NumPoints = ad.P_MaxAxisPoints;
    }
  }
}
