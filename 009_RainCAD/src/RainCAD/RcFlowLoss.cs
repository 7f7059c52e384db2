/*
 * Holds one flow value with the loss paired with it.
 */
namespace RainCAD
{
  public class RcFlowLoss
  {
    public double Flow = 0;
    public double Loss = 0;
  }
}
