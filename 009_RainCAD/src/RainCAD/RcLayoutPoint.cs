/*
 * Pairs a point with an angle; Clone copies the point too, so editing a clone never moves the
 * original.
 */
namespace RainCAD
{
  /// <summary>
  /// Lays out points.
  /// </summary>
  class RcLayoutPoint
  {
    public RcPoint Point = new RcPoint(0, 0, 0);
    public double Angle = 0;
    internal RcLayoutPoint()
    {
      this.Angle = 0;
    }
    /// <summary>
    /// Writes into the field-initialized point rather than allocating another.
    /// </summary>
    internal RcLayoutPoint(double px, double py, double pz, double lAngle)
    {
      this.Point.x = px;
      this.Point.y = py;
      this.Point.z = pz;
      this.Angle = lAngle;
    }
    internal RcLayoutPoint Clone()
    {
      var result = new RcLayoutPoint();
      result.Point = this.Point.Clone();
      result.Angle = this.Angle;
      return result;
    }
  }
}
