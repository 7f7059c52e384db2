using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
/// <summary>
/// Pipe runs keyed by their computed Key; adding a duplicate throws.
/// </summary>
public class RcPipeRunCollection : KeyedCollection<string, RcPipeRun>
{
  protected override string GetKeyForItem(RcPipeRun item)
  {
    return item.Key;
  }
}
