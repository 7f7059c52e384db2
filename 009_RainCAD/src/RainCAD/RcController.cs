/*
 * Holds a controller's placement, catalog and pricing data, station count, watering-budget limits,
 * watering-day options and its list of programs as public fields with defaults; it has no logic of
 * its own.
 */
using System;

namespace RainCAD
{
    public class RcController : RcIrrigationObject 
    {
        public RcPoint Point = new RcPoint();
        public string Key = "";
        public string Description = "";
        public string ManufacturerName = "";
        public string ManufacturerKey = "";
        public float ListPrice = 0f;
        public double DiscountRate = 0;
        public float LaborRate = 0f;
        public string EquipmentCode = "";
        public string PartNumber = "";
        public string SupplierCode = "";
        public string ControllerAssignment = "";
        public int NumberOfStations = 0;

        /// <summary>
        /// WateringBudget is a plain flag; MinimumBudget, MaximumBudget and BudgetIncrement are
        /// stored as given with no range checks.
        /// </summary>
        public bool WateringBudget = false;
        public Int32 MinimumBudget = 0;
        public Int32 MaximumBudget = 0;
        public Int32 BudgetIncrement = 0;

        /// <summary>
        /// The Wd flags are independent booleans; nothing here stops more than one being set.
        /// </summary>
        public bool WdOdd = false;
        public bool WdEven = false;
        public bool WdEvery2ndDay = false;
        public bool WdEvery3rdDay = false;
        public bool WdEvery5thDay = false;
        public bool WdVariable = false;
        public Int32 WdVariableNumber = 0;
        public Int32 WdCalendarDays1 = 0;
        public Int32 WdCalendarDays2 = 0;
        public Int32 WdCalendarDays3 = 0;
        public RcControllerProgramCollection Programs = new RcControllerProgramCollection();
    }
}
