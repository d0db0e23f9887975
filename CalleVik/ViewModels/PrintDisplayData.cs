/*
 * Three nullable decimals carry speed, power and torque for print display.
 */
namespace CalleVik.ViewModels
{
    public class PrintDisplayData
    {
        public decimal? SpeedInDisplayUnitsRounded { get; set; }
        public decimal? PowerInDisplayUnitsRounded { get; set; }
        public decimal? TorqueInDisplayUnitsRounded { get; set; }
    }
}
