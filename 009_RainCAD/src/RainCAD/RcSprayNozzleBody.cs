/*
 * Spray nozzle body with inlet size, connection type, body style, and catalog and pricing data.
 * RcSprinkler holds one in NozzleBody, and RcSprinkler.Clone shares that instance rather than
 * copying it.
 */
namespace RainCAD
{
    public class RcSprayNozzleBody : RcIrrigationObject
    {
        public RcInletSize InletSize = RcInletSize.is_Unknown;
        public RcInletType InletType = RcInletType.it_Unknown;
        public RcSprayNozzleBodyType BodyType = RcSprayNozzleBodyType.Standard;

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
