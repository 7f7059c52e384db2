namespace RainCAD
{
  /// <summary>
  /// A point object in three-dimensional (3D) coordinates with x, y, and z properties.
  /// </summary>
  public class RcPoint
  {
    /// <summary>
    /// Gets or sets the x-coordinate for the point. This is the horizontal, Easting, the right-left axis.
    /// </summary>
    public double x = 0;
    /// <summary>
    /// Gets or sets the y-coordinate for the point. This is the vertical, Northing, the top-bottom axis.
    /// </summary>
    public double y = 0;
    /// <summary>
    /// Gets or sets the z-coordinate for the point. This is the topo or elevation, the near-far axis.
    /// </summary>
    public double z = 0;
    /// <summary>
    /// Start a new instance of RcPoint with x-, y-, and z-coordinates zeroed. 
    /// </summary>
    public RcPoint()
    {
      x = 0;
      y = 0;
      z = 0;
    }
    /// <summary>
    /// Start a new instance of RcPoint with initial x-, y-, and z-coordinates. 
    /// </summary>
    /// <param name="px">x-coordinate for the point</param>
    /// <param name="py">y-coordinate for the point</param>
    /// <param name="pz">z-coordinate for the point</param>
    public RcPoint(double px, double py, double pz)
    {
      x = px;
      y = py;
      z = pz;
    }
    /// <summary>
    /// Start a new instance of RcPoint with initial x- and y-coordinates, setting the z-coordinate to zero.
    /// </summary>
    /// <param name="px">x-coordinate for the point.</param>
    /// <param name="py">y-coordinate for the point.</param>
    public RcPoint(double px, double py)
    {
      x = px;
      y = py;
      z = 0;
    }
    /// <summary>
    /// Returns the x-, y-, and z-coordinates of the point as a double precision floating-point array.
    /// </summary>
    /// <returns>Double precision floating-point array representing the coordinates of the point.</returns>
    public double[] ToArray()
    {
      double[] result = new double[3];
      result[0] = x;
      result[1] = y;
      result[2] = z;
      return result;
    }
    /// <summary>
    /// Returns a new point with x-, y-, and z-coordinates equal to the x-, y-, and z-coordinates of an array of points.
    /// The array index positions are 0 for x, 1 for y, and 2 for z.
    /// </summary>
    /// <param name="pointArray">Array of doubles that represents the x, y, and z coordinates for the point.</param>
    /// <returns>New point with x-, y-, and z-coordinates equal to the x-, y-, and z-coordinates of the array.</returns>
    public static RcPoint FromArray(double[] pointArray)
    {
      // The array needs at least three elements, or indexing throws.
      RcPoint result = new RcPoint(pointArray[0], pointArray[1], pointArray[2]);
      return result;
    }
    /// <summary>
    /// Returns a copy of the RcPoint instance and its x-, y-, and z-coordinates.
    /// </summary>
    /// <returns>A new RcPoint instance with the x-, y-, and z-coordinates as the copied object.</returns>
    public RcPoint Clone()
    {
      // Returns a new, independent instance, so changing the copy leaves the source untouched.
      return new RcPoint(this.x, this.y, this.z);
    }
  }
}
