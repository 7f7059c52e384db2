/*
 * Holds one distance and the precipitation rate paired with it.
 */
namespace RainCAD
{
  public class RcDistribution
  {
    public double Distance = 0;
    public double PrecipRate = 0;
  }
}
