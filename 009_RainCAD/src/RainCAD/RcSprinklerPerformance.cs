/*
 * Holds one pressure entry with its flow and two radii.
 */
namespace RainCAD
{
  public class RcSprinklerPerformance
  {
    public int Pressure = 0;
    public double Flow = 0;
    public double Radius = 0;
    public double Radius2 = 0;
  }
}
