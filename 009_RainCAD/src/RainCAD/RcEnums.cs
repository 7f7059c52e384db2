using System;
using System.Xml.Serialization;

namespace RainCAD
{
    /// <summary>
    /// Enumerates all of the objects that can be inserted into a drawing
    /// </summary>
    [Serializable]
    public enum RcObjectType
    {
        /// <summary>
        /// Members are serialized by name and value, so new entries go at the end and existing ones
        /// are neither renamed nor reordered.
        /// </summary>
        RcIrrigationObject,
        RcSprinkler,
        RcWaterSource,
        RcBackflow,
        RcControlValve,
        RcFilter,
        RcController,
        RcQuickCoupler,
        RcIsolationValve,
        RcAccessory,
        RcPipe,
        RcDripTubing
    }
    /// <summary>
    /// Enumerates the type of pipe
    /// </summary>
    [Serializable]
    public enum RcPipeType
    {
        /// <summary>
        /// Indicates that the pipe is a lateral line
        /// </summary>
        Lateral,
        /// <summary>
        /// Indiactes that the pipe is a mainline
        /// </summary>
        Mainline
    };
    /// <summary>
    /// Enumerates diameter types available for pipes
    /// </summary>
    [Serializable]
    public enum RcPipeDiameterType
    {
        /// <summary>
        /// Indicates that the diameter is in inches
        /// </summary>
        Inches,
        /// <summary>
        /// Indicates that the diameter is in millimeters
        /// </summary>
        MM
    };
    /// <summary>
    /// Enumerates the types of flow
    /// </summary>
    [Serializable]
    public enum RcFlowType
    {
        /// <summary>
        /// Specifies that flow is in gallons per minute (gpm)
        /// </summary>
        GallonsPerMinute,
        /// <summary>
        /// Specifies that flow is in liters per second (l/s)
        /// </summary>
        LitersPerSecond,
        /// <summary>
        /// Specifies that flow is in liters per minute (l/m)
        /// </summary>
        LitersPerMinute,
        /// <summary>
        /// Specifies that flow is in cubic meters per hour (m3/h)
        /// </summary>
        CubicMetersPerHour
    };
    /// <summary>
    /// Enumerates the types of water sources
    /// </summary>
    [Serializable]
    public enum RcWaterSourceType
    {
        /// <summary>
        /// Indicates the water source is a water meter
        /// </summary>
        Meter,
        /// <summary>
        /// Indicates the water source is a pump
        /// </summary>
        Pump
    };
    /// <summary>
    /// Enumerates the types of sprinklers
    /// </summary>
    [Serializable]
    public enum RcSprinklerType
    {
        /// <summary>
        /// Saved files hold these values, so changing their order changes the meaning of stored
        /// sprinkler types.
        /// </summary>
        TurfSpray,
        ShrubSpray,
        ShrubRiser,
        TurfRotor,
        ShrubRotor,
        Bubbler,
        LowVolume,
        Golf
    };
    /// <summary>
    /// Enumerates the types of sprinkler spacing
    /// </summary>
    [Serializable]
    public enum RcSprinklerSpacingType
    {
        /// <summary>
        /// Indicates sprinkler spacing is triangular
        /// </summary>
        Triangular,
        /// <summary>
        /// Indicates sprinkler spacing is square
        /// </summary>
        Square
    };
    /// <summary>
    /// Enumerates the types of spray nozzle bodies
    /// </summary>
    [Serializable]
    public enum RcSprayNozzleBodyType
    {
        /// <summary>
        /// Indicates spray nozzle body is a standard nozzle
        /// </summary>
        Standard,
        /// <summary>
        /// Indicates spray nozzle body is a rotor
        /// </summary>
        Rotor
    };
    /// <summary>
    /// Enumerates unit types.
    /// </summary>
    [Serializable]
    public enum RcUnitType
    {
        /// <summary>
        /// Specifies architectural units
        /// </summary>
        Architectural,
        /// <summary>
        /// Specifies feet
        /// </summary>
        Feet,
        /// <summary>
        /// Specifies millimeters
        /// </summary>
        MM,
        /// <summary>
        /// Specifies centimeters
        /// </summary>
        CM,
        /// <summary>
        /// Specifies meters
        /// </summary>
        Meters
    }
    /// <summary>
    /// Enumerates head inlet types
    /// </summary>
    [Serializable]
    public enum RcInletType
    {
        /// <summary>
        /// it_Unknown is first so that the default value 0 means an unset inlet type.
        /// </summary>
        it_Unknown,
        it_Socket,
        it_FIPT,
        it_MIPT,
        it_Barb,
        it_PolyPipe,
        it_Compression,
        it_Flange
    }
    /// <summary>
    /// Enumerates head inlet sizes
    /// </summary>
    [Serializable]
    public enum RcInletSize
    {
        /// <summary>
        /// is_Unknown is first, so 0 means unset. Inch sizes come before metric sizes; insert new
        /// sizes at the end to keep the stored values.
        /// </summary>
        is_Unknown,
        is_ThreeEights_in,
        is_Half_in,
        is_ThreeQuarter_in,
        is_1_in,
        is_1_Quarter_in,
        is_1_Half_in,
        is_2_in,
        is_2_Half_in,
        is_3_in,
        is_4_in,
        is_6_in,
        is_8_in,
        is_10_in,
        is_12_in,
        is_14_in,
        is_16_in,
        is_8_mm,
        is_10_mm,
        is_12_mm,
        is_13_mm,
        is_15_mm,
        is_16_mm,
        is_18_mm,
        is_19_mm,
        is_20_mm,
        is_25_mm,
        is_30_mm,
        is_32_mm,
        is_40_mm,
        is_50_mm,
        is_63_mm,
        is_65_mm,
        is_75_mm,
        is_80_mm,
        is_90_mm,
        is_100_mm,
        is_110_mm,
        is_125_mm,
        is_150_mm,
        is_160_mm,
        is_175_mm,
        is_200_mm,
        is_225_mm,
        is_250_mm,
        is_280_mm,
        is_315_mm
    }
    /// <summary>
    /// Enumerates fitting types
    /// </summary>
    [Serializable]
    public enum RcFittingType 
    { 
      ftAdapter,
      ftCoupling,
      ftBushing,
      ft90,
      ft45,
      ftTee,
      ftCross,
      /// <summary>
      /// ftAny acts as a wildcard rather than a physical fitting; keep it last.
      /// </summary>
      ftAny
    }
}
