/*
 * Holds layout points, adding them from raw coordinates and cloning element by element so copies
 * share no points.
 */
using System.Collections.ObjectModel;
namespace RainCAD
{
  class RcLayoutPoints : Collection<RcLayoutPoint>
  {
    public void Add(double x, double y, double z, double angle)
    {
      this.Items.Add(new RcLayoutPoint(x, y, z, angle));
    }
    public RcLayoutPoints Clone()
    {
      RcLayoutPoints result = new RcLayoutPoints();
      foreach (RcLayoutPoint point in this.Items)
      {
        result.Add(point.Clone());
      }
      return result;
    }
  }
}
