using System;
namespace RainCAD
{
  /// <summary>
  /// Provides data for RainCAD core library ProgressChanged methods. 
  /// </summary>
  public class RcProgressChangedEventArgs : EventArgs
  {
    /// <summary>
    /// Gets or sets a value indicating a sub-operation percentage complete for a current step.
    /// </summary>
    public double SubOperationPercent = 0;
    /// <summary>
    /// Gets or sets a value indicating an overall percentage complete for the entire operation.
    /// </summary>
    public double OverallPercent = 0;
    /// <summary>
    /// Gets or sets a value indicating a message for how far the operation has progressed.
    /// </summary>
    public string Message = "";
    /// <summary>
    /// Start a new RcProgressChangedEventArgs instance.
    /// </summary>
    public RcProgressChangedEventArgs()
    {
    }
    /// <summary>
    /// Start a new RcProgressChangedEventArgs instance with initial properties. 
    /// </summary>
    /// <param name="subOperationPercent">Sub-operation percentage complete for a current step.</param>
    /// <param name="overallPercent">Overall percentage complete for the entire operation.</param>
    /// <param name="message">Message for how far the operation has progressed.</param>
    public RcProgressChangedEventArgs(double subOperationPercent, double overallPercent, string message)
    {
      // The values are stored as given, with no range check on the percentages.
      this.SubOperationPercent = subOperationPercent;
      this.OverallPercent = overallPercent;
      this.Message = message;
    }
  }
}
