/*
 * Holds one pressure value with the flow paired with it.
 */
namespace RainCAD
{
  public class RcPressureFlow
  {
    public double Pressure = 0;
    public double Flow = 0;
  }
}
