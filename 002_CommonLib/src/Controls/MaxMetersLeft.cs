namespace CommonLib
{
    /// <summary>Needle meter whose arc lies on the left (StartAngle 250, StopAngle 110 by default of its
    /// callers): the centre sits on the right edge and a short needle runs along the scale.</summary>
    public class MaxMetersLeft : ArcMeter
    {
    }
}
