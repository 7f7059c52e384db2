using System.Collections.ObjectModel;
namespace RainCAD
{
  /// <summary>
  /// RcPoints is a collection of RcPoint objects with a special Add() method for easily adding points to the collection.
  /// </summary>
  public class RcPoints : Collection<RcPoint>
  {
    /// <summary>
    /// Adds a new RcPoint instance with initial x-, y-, and z-coordinates. 
    /// </summary>
    /// <param name="x">x-coordinate for the point.</param>
    /// <param name="y">y-coordinate for the point.</param>
    /// <param name="z">z-coordinate for the point.</param>
    public void Add(double x, double y, double z)
    {
      this.Items.Add(new RcPoint(x, y, z));
    }
    /// <summary>
    /// Returns a Deep Clone (New instance) of the collection.
    /// </summary>
    /// <returns>Copied instance of the source collection.</returns>
    public RcPoints Clone()
    {
      // Each point is cloned, so the two collections share no RcPoint instances.
      RcPoints result = new RcPoints();
      foreach (RcPoint point in this.Items)
      {
        result.Add(point.Clone());
      }
      return result;
    }
  }
}
