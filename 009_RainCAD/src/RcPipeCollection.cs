/*
 * Pipes indexed and looked up by Handle; a duplicate Handle throws.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcPipeCollection : KeyedCollection<string, RcPipe>
{
  protected override string GetKeyForItem(RcPipe item)
  {
    return item.Handle;
  }
}
