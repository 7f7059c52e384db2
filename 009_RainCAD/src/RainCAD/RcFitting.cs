/*
 * Describes a catalog fitting by key, description and fitting type, with up to four connections.
 * Each connection is a size and a connection type that both default to unknown. The four
 * InletMatchType properties expose those connection types through a switch.
 */
namespace RainCAD
{
    public class RcFitting
    {
        public string Key = "";
        public string Description = "";

        /// <summary>
        /// New fittings start as ft45 unless a caller sets FittingType.
        /// </summary>
        public RcFittingType FittingType = RcFittingType.ft45;

        /// <summary>
        /// Slots 1 to 4 each pair a size with a connection type; a slot never set keeps is_Unknown
        /// and it_Unknown.
        /// </summary>
        public RcInletSize InletSize1 = RcInletSize.is_Unknown;
        public RcInletType InletType1 = RcInletType.it_Unknown;

        public RcInletSize InletSize2 = RcInletSize.is_Unknown;
        public RcInletType InletType2 = RcInletType.it_Unknown;

        public RcInletSize InletSize3 = RcInletSize.is_Unknown;
        public RcInletType InletType3 = RcInletType.it_Unknown;

        public RcInletSize InletSize4 = RcInletSize.is_Unknown;
        public RcInletType InletType4 = RcInletType.it_Unknown;

        /// <summary>
        /// Each listed case maps a connection type to itself, and default returns InletType1, so
        /// for any value the result equals InletType1.
        /// </summary>
        public RcInletType InletMatchType1
        {
            get
            {
                switch (this.InletType1)
                {
                    case RcInletType.it_Unknown:
                        return RcInletType.it_Unknown;
                    case RcInletType.it_Barb:
                        return RcInletType.it_Barb;
                    case RcInletType.it_Compression:
                        return RcInletType.it_Compression;
                    case RcInletType.it_FIPT:
                        return RcInletType.it_FIPT;
                    case RcInletType.it_Flange:
                        return RcInletType.it_Flange;
                    case RcInletType.it_MIPT:
                        return RcInletType.it_MIPT;
                    case RcInletType.it_PolyPipe:
                        return RcInletType.it_PolyPipe;
                    case RcInletType.it_Socket:
                        return RcInletType.it_Socket;
                    default:
                        return InletType1;
                }
            }
        }

        /// <summary>
        /// Same mapping as InletMatchType1, applied to InletType2; the result always equals
        /// InletType2.
        /// </summary>
        public RcInletType InletMatchType2
        {
            get
            {
                switch (this.InletType2)
                {
                    case RcInletType.it_Unknown:
                        return RcInletType.it_Unknown;
                    case RcInletType.it_Barb:
                        return RcInletType.it_Barb;
                    case RcInletType.it_Compression:
                        return RcInletType.it_Compression;
                    case RcInletType.it_FIPT:
                        return RcInletType.it_FIPT;
                    case RcInletType.it_Flange:
                        return RcInletType.it_Flange;
                    case RcInletType.it_MIPT:
                        return RcInletType.it_MIPT;
                    case RcInletType.it_PolyPipe:
                        return RcInletType.it_PolyPipe;
                    case RcInletType.it_Socket:
                        return RcInletType.it_Socket;
                    default:
                        return InletType2;
                }
            }
        }

        /// <summary>
        /// Same mapping applied to InletType3; the result always equals InletType3.
        /// </summary>
        public RcInletType InletMatchType3
        {
            get
            {
                switch (this.InletType3)
                {
                    case RcInletType.it_Unknown:
                        return RcInletType.it_Unknown;
                    case RcInletType.it_Barb:
                        return RcInletType.it_Barb;
                    case RcInletType.it_Compression:
                        return RcInletType.it_Compression;
                    case RcInletType.it_FIPT:
                        return RcInletType.it_FIPT;
                    case RcInletType.it_Flange:
                        return RcInletType.it_Flange;
                    case RcInletType.it_MIPT:
                        return RcInletType.it_MIPT;
                    case RcInletType.it_PolyPipe:
                        return RcInletType.it_PolyPipe;
                    case RcInletType.it_Socket:
                        return RcInletType.it_Socket;
                    default:
                        return InletType3;
                }
            }
        }

        /// <summary>
        /// Same mapping applied to InletType4; the result always equals InletType4.
        /// </summary>
        public RcInletType InletMatchType4
        {
            get
            {
                switch (this.InletType4)
                {
                    case RcInletType.it_Unknown:
                        return RcInletType.it_Unknown;
                    case RcInletType.it_Barb:
                        return RcInletType.it_Barb;
                    case RcInletType.it_Compression:
                        return RcInletType.it_Compression;
                    case RcInletType.it_FIPT:
                        return RcInletType.it_FIPT;
                    case RcInletType.it_Flange:
                        return RcInletType.it_Flange;
                    case RcInletType.it_MIPT:
                        return RcInletType.it_MIPT;
                    case RcInletType.it_PolyPipe:
                        return RcInletType.it_PolyPipe;
                    case RcInletType.it_Socket:
                        return RcInletType.it_Socket;
                    default:
                        return InletType4;
                }
            }
        }
    }
}
