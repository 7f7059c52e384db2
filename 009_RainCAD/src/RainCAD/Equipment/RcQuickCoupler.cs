/*
 * Holds a quick coupler's drawing location together with catalog and pricing data such as
 * manufacturer, list price, discount and labor rates, and part codes; it has no behavior.
 */
namespace RainCAD.Equipment
{
    public class RcQuickCoupler 
    {
        public RcPoint Point = new RcPoint();
        public string Key = "";
        public string Description = "";

        public string ManufacturerName = "";
        public string ManufacturerKey = "";
        public float ListPrice = 0.0f;
        public double DiscountRate = 0.0; 
        public float LaborRate = 0.0f;

        public string EquipmentCode = "";
        public string PartNumber = "";
        public string SupplierCode = "";
    }
}
