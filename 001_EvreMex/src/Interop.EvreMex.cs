/*
 * Declares two enums and a five-double struct whose sequential, 8-byte-packed layout fixes field
 * order and offsets for marshaling.
 */
namespace EvreMex
{
    public enum ControllerTypes
    {
        /// <summary>
        /// Members take implicit values from 0 upward, so CT_Unknown is 0 and reordering the
        /// members changes every later value.
        /// </summary>
        CT_Unknown,
        CT_NonBrimetoTablet,
        CT_BrimetoTablet,
        CT_Recon,
        CT_TSC2,
        CT_TSC3,
        CT_TCU2,
        CT_TCU3,
        CT_GeoExplorer,
    }

    public enum GPSSensorType
    {
        SENSORTYPE_Accellerometers,
        SENSORTYPE_Gyro,
    }

    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 8)]
    public struct ScanPrediction
    {
        public double HAStart;
        public double VAStart;
        public double HAStop;
        public double VAStop;
        public double Distance;
    }
}
