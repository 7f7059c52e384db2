/*
 * Describes a loop as a set of pipe runs plus a start node, and derives text identities from the
 * nodes those runs touch. Key sorts the distinct node Ids, so loops over the same nodes give the
 * same string whatever their run order. NodeString keeps first-seen order instead. Clone copies
 * the runs and the start node, but leaves Assigned false.
 */
namespace RainCAD
{
  class RcPipeLoop
  {
    public RcPipeRunCollection PipeRuns = new RcPipeRunCollection();
    internal RcPipeNode StartNode = new RcPipeNode();
    internal bool Assigned = false;
    /// <summary>
    /// Builds a key from the sorted, de-duplicated node Ids of the loop's runs, joined with "-".
    /// </summary>
    public string Key
    {
      get
      {
        string resultStr;
        RcNodeCollection nodes = new RcNodeCollection();
        bool found1;
        bool found2;
        foreach (RcPipeRun run in this.PipeRuns)
        {
          found1 = false;
          found2 = false;
          // Duplicates are found by Id, not by reference, so two node objects with one Id appear
          // once.
          foreach (RcPipeNode node in nodes)
          {
            if (node.Id == run.FNode.Id)
            {
              found1 = true;
            }
            if (node.Id == run.TNode.Id)
            {
              found2 = true;
            }
          }
          if (!found1)
          {
            nodes.Add(run.FNode);
          }
          if (!found2)
          {
            nodes.Add(run.TNode);
          }
        }
        int[] tempIds = new int[nodes.Count];
        for (int i = 0; !(i > nodes.Count - 1); i++)
        {
          tempIds[i] = nodes[i].Id;
        }
        // Runs 5→2 and 2→9 collect 5, 2, 9 and give "2-5-9"; with no runs the key is the empty
        // string.
        System.Array.Sort(tempIds);
        resultStr = "";
        for (int i = 0; i < tempIds.Length; i++)
        {
          if (resultStr == "")
          {
            resultStr = resultStr + tempIds[i];
          }
          else
          {
            resultStr = resultStr + "-" + tempIds[i];
          }
        }
        return resultStr;
      }
    }
    public string NodeString
    {
      get
      {
        string resultStr;
        // Ids are kept in first-seen order and not sorted.
        var nodeIds = new System.Collections.ObjectModel.Collection<int>();
        foreach (RcPipeRun run in this.PipeRuns)
        {
          if (nodeIds.IndexOf(run.FNode.Id) == -1)
          {
            nodeIds.Add(run.FNode.Id);
          }
          if (nodeIds.IndexOf(run.TNode.Id) == -1)
          {
            nodeIds.Add(run.TNode.Id);
          }
        }
        int[] tempIds = new int[nodeIds.Count];
        for (int i = 0; i < nodeIds.Count - 1; i++)
        {
          tempIds[i] = nodeIds[i];
        }
        resultStr = "";
        for (int i = 0; i < tempIds.Length - 1; i++)
        {
          if (resultStr == "")
          {
            resultStr = resultStr + tempIds[i];
          }
          else
          {
            resultStr = resultStr + "-" + tempIds[i];
          }
        }
        return resultStr;
      }
    }
    public RcPipeLoop Clone()
    {
      var result = new RcPipeLoop();
      foreach (RcPipeRun run in this.PipeRuns)
      {
        // Each run is cloned, so the copy's runs can be edited without touching this loop.
        result.PipeRuns.Add(run.Clone());
      }
      result.StartNode = this.StartNode.Clone();
      return result;
    }
  }
}
