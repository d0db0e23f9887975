/*
 * Holds the numeric settings of a dial or graph scale: range bounds, the major, minor and micro
 * step sizes, and optional warning and error thresholds. All values are plain settable properties
 * with no validation or cross-checks.
 */
namespace CalleVik.ViewModels
{
    public class DisplayScale
    {
        /// <summary>
        /// Leaves every step and bound at zero and both thresholds null, so callers must set the
        /// properties afterwards.
        /// </summary>
        public DisplayScale()
        { }

        /// <summary>
        /// Minor comes before major in the parameter list. Micro defaults to zero and both
        /// thresholds to null when they are omitted.
        /// </summary>
        public DisplayScale(double minValue, double maxValue, double minorValue,
                            double majorValue, double microValue = 0,
                            double? warnValue = null, double? errorValue = null)
        {
            MinValue = minValue;
            MaxValue = maxValue;
            MajorValue = majorValue;
            MinorValue = minorValue;
            MicroValue = microValue;
            WarnValue = warnValue;
            ErrorValue = errorValue;
        }

        public double MinValue { get; set; }
        public double MaxValue { get; set; }
        public double MajorValue { get; set; }
        public double MinorValue { get; set; }
        public double MicroValue { get; set; }
        public double? WarnValue { get; set; }
        public double? ErrorValue { get; set; }
    }
}
