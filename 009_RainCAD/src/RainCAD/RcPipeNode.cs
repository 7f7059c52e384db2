/*
 * Describes one node of the pipe network: its position, input and output flags, flow and pressure,
 * and the keys of pipe runs meeting it.
 */
using System.Collections.ObjectModel;
namespace RainCAD
{
  public class RcPipeNode
  {
    public int Id = 0;
    public RcPoint Point = new RcPoint();
    public bool IsInput = false;
    public bool IsOutput = false;
    public bool IsComponent = false;
    public double OutputFlow = 0;
    public double BasePressure = 0;
    internal Collection<string> ConnectingPipeRunKeys = new Collection<string>();
    internal bool Assigned = false;
    internal double InputAngle = 0;
    internal double OutputAngle = 0;
    /// <summary>
    /// Copies Id, point, input and output flags, flow, run keys and angles; IsComponent,
    /// BasePressure and Assigned keep their defaults in the copy.
    /// </summary>
    public RcPipeNode Clone()
    {
      var result = new RcPipeNode();
      result.Id = this.Id;
      result.Point = this.Point.Clone();
      result.IsInput = this.IsInput;
      result.IsOutput = this.IsOutput;
      result.OutputFlow = this.OutputFlow;
      foreach (string str in this.ConnectingPipeRunKeys)
      {
        result.ConnectingPipeRunKeys.Add(str);
      }
      result.InputAngle = this.InputAngle;
      result.OutputAngle = this.OutputAngle;
      return result;
    }
  }
}
