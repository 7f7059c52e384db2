/*
 * Converts between the program's imperial quantities (feet, inches, psi, gallons per minute, feet
 * per second, degrees) and the units chosen in RcSettings. Most helpers read RcSettings.UnitType
 * or RcSettings.FlowType on every call, so the same input gives a different result once the
 * setting changes. A value converted under one setting is therefore not valid input to the inverse
 * helper under another. Architectural and Feet modes mostly pass values through, while metric
 * modes scale them. MmToInches, InchesToMm, InchesToCm, FeetToMeters, MetersToFeet, PsiToBars,
 * BarsToPsi and the angle helpers ignore the settings and apply a fixed factor.
 */
using System;

namespace RainCAD
{
    class Conv
    {
        /// <summary>
        /// Scales a length in feet to the drawing unit of RcSettings.UnitType. For example, 10 feet
        /// gives 120 in Architectural, 3048 in MM, 304.8 in CM and 3.048 in Meters; Feet and any
        /// unlisted unit type return the input unchanged.
        /// </summary>
        public static double FeetToUnits(double distance)
        {
            switch (RcSettings.UnitType)
            {
                case RcUnitType.Architectural:
                    return distance * 12.0;
                case RcUnitType.Feet:
                    return distance;
                case RcUnitType.MM:
                    return distance * 0.3048 * 1000.0;
                case RcUnitType.CM:
                    return distance * 0.3048 * 100.0;
                case RcUnitType.Meters:
                    return distance * 0.3048;
                default:
                    return distance; 
            }
        }

        /// <summary>
        /// Drawing units to feet, the inverse of FeetToUnits: Architectural 120 gives 10.
        /// </summary>
        public static double UnitsToFeet(double drawingUnits)
        {
            switch (RcSettings.UnitType)
            {
                case RcUnitType.Architectural:
                    return (drawingUnits / 12.0);
                case RcUnitType.Feet:
                    return (drawingUnits);
                case RcUnitType.MM:
                    // Uses 3.28084 rather than 1/0.3048, so a round trip is not exact: 10 feet
                    // goes to 3048 mm and comes back as about 10.0000003.
                    return (drawingUnits / 1000.0) * 3.28084;
                case RcUnitType.CM:
                    return (drawingUnits / 100.0) * 3.28084;
                case RcUnitType.Meters:
                    return (drawingUnits) * 3.28084;
                default:
                    return (drawingUnits);
            }
        }

        /// <summary>
        /// Same as UnitsToFeet except in Architectural mode, where the value is returned without
        /// the division by 12. So 120 stays 120 here but becomes 10 in UnitsToFeet.
        /// </summary>
        public static double DisplayUnitsToFeet(double drawingUnits)
        {
            switch (RcSettings.UnitType)
            {
                case RcUnitType.Architectural:
                    return drawingUnits;
                case RcUnitType.Feet:
                    return drawingUnits;
                case RcUnitType.MM:
                    return (drawingUnits / 1000.0) * 3.28084;
                case RcUnitType.CM:
                    return (drawingUnits / 100.0) * 3.28084;
                case RcUnitType.Meters:
                    return (drawingUnits) * 3.28084;
                default:
                    return drawingUnits;
            }
        }

        /// <summary>
        /// Feet per second to the velocity unit of the setting: unchanged in Architectural and
        /// Feet, otherwise multiplied by 0.3048, so 5 becomes 1.524. Any unit type other than those
        /// two counts as metric here, whereas the switch-based helpers above pass an unlisted type
        /// through.
        /// </summary>
        public static double FpsToVelocity(double fps)
        {
            if (RcSettings.UnitType == RcUnitType.Architectural || RcSettings.UnitType == RcUnitType.Feet)
            {
                return fps;
            }
            else
            {
                return fps * 0.3048;
            }
        }

        /// <summary>
        /// Inverse of FpsToVelocity using the 3.28084 factor: 1.524 becomes about 5.0000.
        /// </summary>
        public static double VelocityToFps(double velocity)
        {
            if (RcSettings.UnitType == RcUnitType.Architectural || RcSettings.UnitType == RcUnitType.Feet)
            {
                return velocity;
            }
            else
            {
                return velocity * 3.28084;
            }
        }

        /// <summary>
        /// Inches stay inches in Architectural and Feet; every other mode multiplies by 2.54 to
        /// give centimeters, so 2 becomes 5.08.
        /// </summary>
        public static double DistanceInchesCentimeters(double distance)
        {
            if (RcSettings.UnitType == RcUnitType.Architectural || RcSettings.UnitType == RcUnitType.Feet)
            {
                return distance;
            }
            else
            {
                return distance * 2.54;
            }
        }

        /// <summary>
        /// Fixed factor that ignores RcSettings: 25.4 mm gives 1 inch, and InchesToMm reverses it.
        /// </summary>
        public static double MmToInches(double mm)
        {
            return mm / 25.4;
        }

        public static double InchesToMm(double inches)
        {
            return inches * 25.4;
        }

        /// <summary>
        /// Inverse of DistanceInchesCentimeters: in metric modes 5.08 becomes 2, and imperial modes
        /// return the input.
        /// </summary>
        public static double DistanceToInches(double distance)
        {
            if (RcSettings.UnitType == RcUnitType.Architectural || RcSettings.UnitType == RcUnitType.Feet)
            {
                return distance;
            }
            else
            {
                return distance / 2.54;
            }
        }
        public static double InchesToCm(double inches)
        {
            return inches * 2.54;
        }

        /// <summary>
        /// In metric modes divides by 25.4, turning millimeters into inches (50.8 becomes 2);
        /// Architectural and Feet return the input.
        /// </summary>
        public static double FeetToUnitsInchesFromMm(double distance)
        {
            if (RcSettings.UnitType == RcUnitType.Architectural || RcSettings.UnitType == RcUnitType.Feet)
            {
                return distance;
            }
            else
            {
                return distance / 25.4;
            }
        }

        /// <summary>
        /// Opposite of FeetToUnitsInchesFromMm: metric modes multiply by 25.4, so 2 becomes 50.8.
        /// </summary>
        public static double FeetToUnitsInchesOrMm(double distance)
        {
            if (RcSettings.UnitType == RcUnitType.Architectural || RcSettings.UnitType == RcUnitType.Feet)
            {
                return distance;
            }
            else
            {
                return distance * 25.4;
            }
        }

        /// <summary>
        /// Same arithmetic as FeetToUnitsInchesFromMm: a metric rate is divided by 25.4 to put it
        /// on an inch basis, so 25.4 becomes 1.
        /// </summary>
        public static double PrecipRateToInches(double distance)
        {
            if (RcSettings.UnitType == RcUnitType.Architectural || RcSettings.UnitType == RcUnitType.Feet)
            {
                return distance;
            }
            else
            {
                return distance / 25.4;
            }
        }

        /// <summary>
        /// Inverse of PrecipRateToInches: 1 becomes 25.4 in metric modes.
        /// </summary>
        public static double PrecipRateFromInches(double distance)
        {
            if (RcSettings.UnitType == RcUnitType.Architectural || RcSettings.UnitType == RcUnitType.Feet)
            {
                return distance;
            }
            else
            {
                return distance * 25.4;
            }
        }

        /// <summary>
        /// Passes inches through in imperial modes; in metric modes it gives centimeters, so 2
        /// becomes 5.08.
        /// </summary>
        public static double FeetToUnitsInchesOrCm(double distance)
        {
            if (RcSettings.UnitType == RcUnitType.Architectural || RcSettings.UnitType == RcUnitType.Feet)
            {
                return distance;
            }
            else
            {
                return distance * 2.54;
            }
        }


        /// <summary>
        /// Fixed factors that ignore RcSettings: 10 feet gives 3.048 meters, and
        /// MetersToFeet(3.048) gives about 10.0000003 because 3.28084 is rounded.
        /// </summary>
        public static double FeetToMeters(double feet)
        {
            return feet * 0.3048;
        }

        public static double MetersToFeet(double meters)
        {
            return meters * 3.28084;
        }

        /// <summary>
        /// Psi to the pressure unit of the setting: unchanged in imperial modes, otherwise
        /// multiplied by 0.0689422, so 50 psi becomes about 3.4471 bar.
        /// </summary>
        public static double Pressure(double pressure)
        {
            if (RcSettings.UnitType == RcUnitType.Architectural || RcSettings.UnitType == RcUnitType.Feet)
            {
                return pressure;
            }
            else
            {
                return pressure * 0.0689422;
            }
        }

        /// <summary>
        /// Inverse of Pressure: in metric modes 3 bar becomes about 43.51 psi.
        /// </summary>
        public static double PressureToPsi(double pressure)
        {
            if (RcSettings.UnitType == RcUnitType.Architectural || RcSettings.UnitType == RcUnitType.Feet)
            {
                return pressure;
            }
            else
            {
                return pressure * 14.504952;
            }
        }

        /// <summary>
        /// Uses the same psi and bar factors that Pressure and PressureToPsi apply in metric modes,
        /// but does not read RcSettings.
        /// </summary>
        public static double PsiToBars(double pressure)
        {
            return pressure * 0.0689422;
        }

        public static double BarsToPsi(double pressure)
        {
            return pressure * 14.504952;
        }

        /// <summary>
        /// Switches on RcSettings.FlowType rather than UnitType, so the flow unit is set apart from
        /// the length unit. The result is gallons per minute: 2 L/s becomes 31.7, 100 L/min about
        /// 26.417, and 1 cubic meter per hour 4.4029. GallonsPerMinute and unlisted types return
        /// the input.
        /// </summary>
        public static double FlowToGpm(double flow)
        {
            switch (RcSettings.FlowType)
            {
                case RcFlowType.GallonsPerMinute:
                    return flow;
                case RcFlowType.LitersPerSecond:
                    return flow * 15.85;
                case RcFlowType.LitersPerMinute:
                    return flow * 0.26417;
                case RcFlowType.CubicMetersPerHour:
                    return flow * 4.4029;
                default:
                    return flow;
            }
        }

        /// <summary>
        /// The factor 60 turns a per-minute value into a per-hour one. Any flow type other than
        /// GallonsPerMinute takes the liter branch: 0.5 becomes 30 under GallonsPerMinute, and
        /// about 113.56 (30 times 3.7854) otherwise.
        /// </summary>
        public static double LowVolumeFlow(double flow)
        {
            switch (RcSettings.FlowType)
            {
                case RcFlowType.GallonsPerMinute:
                    return flow * 60;
                default:
                    return flow * 60 * 3.7854;
            }
        }

        /// <summary>
        /// Inverse of LowVolumeFlow: 113.562 divided by 60 is 1.8927, and times 0.26417 gives about
        /// 0.5.
        /// </summary>
        public static double LowVolumeFlowToGpm(double flow)
        {
            switch (RcSettings.FlowType)
            {
                case RcFlowType.GallonsPerMinute:
                    return flow / 60;
                default:
                    return flow / 60 * 0.26417;
            }
        }

        /// <summary>
        /// Gallons per minute to the configured flow unit, the reverse of FlowToGpm: 10 gpm gives
        /// 0.6309 L/s, 37.854 L/min or 2.2713 cubic meters per hour. An unlisted flow type yields
        /// 0.0 here, whereas FlowToGpm passes such a value through.
        /// </summary>
        public static double Flow(double flow)
        {
            switch (RcSettings.FlowType)
            {
                case RcFlowType.GallonsPerMinute:
                    return flow;
                case RcFlowType.LitersPerSecond:
                    return flow * 0.06309;
                case RcFlowType.LitersPerMinute:
                    return flow * 3.7854;
                case RcFlowType.CubicMetersPerHour:
                    return flow * 0.22713;
                default:
                    return 0.0;
            }
        }

        /// <summary>
        /// 180 degrees gives Math.PI, and RadianToDegree undoes the conversion.
        /// </summary>
        public static double DegreeToRadian(double angle)
        {
            return angle * Math.PI / 180.0;
        }

        public static double RadianToDegree(double radian)
        {
            return radian / Math.PI * 180.0;
        }
    }
}
