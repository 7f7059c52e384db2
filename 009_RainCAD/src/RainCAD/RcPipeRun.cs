/*
 * Describes a run of pipes between a from-node and a to-node, with its chosen size and hydraulic
 * results. Length sums the pipe lengths. Key builds the text identity RcPipeRunCollection uses for
 * lookup, and Clone copies pipes, nodes, size and every value.
 */
namespace RainCAD
{
  public class RcPipeRun
  {
    public RcPipeCollection RunPipe = new RcPipeCollection();
    public RcPipeNode FNode = new RcPipeNode();
    public RcPipeNode TNode = new RcPipeNode();
    public RcPipe PipeSize = new RcPipe();
    public double Flow = 0;
    public int FlowDirection = 0;
    public double Velocity = 0;
    public double FrictionLoss = 0;
    public double LossPerFoot = 0;
    internal bool Assigned = false;
    internal double BaseAngle = 0;
    internal double NodeAngle = 0;
    public double Length
    {
      get
      {
        double result = 0;
        foreach (RcPipe rPipe in this.RunPipe)
        {
          result = result + rPipe.Length;
        }
        return result;
      }
    }
    /// <summary>
    /// Built as FNode.Id-TNode.Id-|| followed by each distinct pipe-end Id ascending, then the
    /// first pipe's Handle. Nodes 3 and 7 with pipe ends 3, 5, 7 and handle A1 give
    /// "3-7-||-3-5-7-A1". The key is recomputed on every read, so changing nodes or pipes after the
    /// run is added to a keyed collection leaves its stored key stale.
    /// </summary>
    public string Key
    {
      get
      {
        string keyStr = null;
        RcNodeCollection nodes = new RcNodeCollection();
        bool found1;
        bool found2;
        foreach (RcPipe rPipe in this.RunPipe)
        {
          found1 = false;
          found2 = false;
          // Pipe ends are matched by Id, so a node shared by two pipes is listed once.
          foreach (RcPipeNode node in nodes)
          {
            if (node.Id == rPipe.FNode.Id)
            {
              found1 = true;
            }
            if (node.Id == rPipe.TNode.Id)
            {
              found2 = true;
            }
          }
          if (!found1)
          {
            nodes.Add(rPipe.FNode);
          }
          if (!found2)
          {
            nodes.Add(rPipe.TNode);
          }
        }
        int[] tempIds = new int[nodes.Count];
        for (int i = 0; i < nodes.Count; i++)
        {
          tempIds[i] = nodes[i].Id;
        }
        System.Array.Sort(tempIds);
        keyStr = this.FNode.Id + "-" + this.TNode.Id + "-||";
        for (int i = 0; i < tempIds.Length; i++)
        {
          keyStr = keyStr + "-" + tempIds[i];
        }
        if (this.RunPipe.Count > 0)
        {
          keyStr = keyStr + "-" + this.RunPipe[0].Handle;
        }
        return keyStr;
      }
    }
    public RcPipeRun Clone()
    {
      var result = new RcPipeRun();
      RcPipe temp;
      foreach (RcPipe run in this.RunPipe)
      {
        temp = run.Clone();
        result.RunPipe.Add(temp);
      }
      // Unlike RcPipeNode.Clone, this also carries over Assigned and both angles.
      result.FNode = this.FNode.Clone();
      result.TNode = this.TNode.Clone();
      result.PipeSize = this.PipeSize.Clone();
      result.Assigned = this.Assigned;
      result.BaseAngle = this.BaseAngle;
      result.NodeAngle = this.NodeAngle;
      result.Flow = this.Flow;
      result.FlowDirection = this.FlowDirection;
      result.Velocity = this.Velocity;
      result.FrictionLoss = this.FrictionLoss;
      result.LossPerFoot = this.LossPerFoot;
      return result;
    }
  }
}
