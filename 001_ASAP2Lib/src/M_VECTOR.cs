using System.Linq;

namespace ASAP2Lib
{
  /// <summary>
  /// Common base of the value vectors: the ECU bytes of the values (Data) and their physical
  /// strings (PhysValues), which RefreshPhysValues makes from Data.
  /// </summary>
  public class M_VECTOR
  {
    public string Name { get; private set; }
    public string Unit { get; private set; }
    public byte[] Data;
    public string[] PhysValues;
    protected byte m_size;

    protected M_VECTOR(string name, string unit, int count, byte size)
    {
      Name = name;
      Unit = unit;
      m_size = size;
      Data = new byte[count * size];
      PhysValues = Enumerable.Repeat("", count).ToArray();
    }

    public byte MaxLength()
    {
      return (byte)PhysValues.Select(x => x.Length).DefaultIfEmpty(0).Max();
    }
  }
}
