/*
 * Zones keyed by their Key property; adding a duplicate key throws.
 */
using System.Collections.ObjectModel;
using RainCAD;
namespace RainCAD;
public class RcZoneCollection : KeyedCollection<string, RcZone>
{
  protected override string GetKeyForItem(RcZone item)
  {
    return item.Key;
  }
}
