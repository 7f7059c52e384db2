/*
 * Groups supply items under one assembly key and description. Each RcTiedAssemblySupply carries
 * its own catalog and pricing fields, and neither class has behavior.
 */
using System.Collections.ObjectModel;

namespace RainCAD
{
    public class RcTiedAssembly
    {
        public string Key = "";
        public string Description = "";

        public Collection<RcTiedAssemblySupply> Supplies = new Collection<RcTiedAssemblySupply>();
    }
    public class RcTiedAssemblySupply
    {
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
