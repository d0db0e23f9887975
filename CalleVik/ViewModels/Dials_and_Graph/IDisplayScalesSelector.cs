namespace CalleVik.ViewModels.Dials_and_Graph
{
    /// <summary>
    /// Sets power/torque scales and speed scales separately, so the two modes can be mixed.
    /// </summary>
    public interface IDisplayScalesSelector
    {
        /// <summary>
        /// Set one of the three sets of power/torque scales.
        /// </summary>
        DisplayScalesMode CurrentDisplayScalesMode { get; set;}

        /// <summary>
        /// Set one of the five sets of ranges of speed scales to display.
        /// </summary>
        DisplaySpeedScalesMode CurrentDisplaySpeedScalesMode { get; set;}

        /// <summary>
        /// Set the dynamic graph to automatically scroll along the x-axis during a dynamic test.
        /// </summary>
        bool AutoDisplayDuration { get; set; }

        /// <summary>
        /// Set the dynamic graph to be a fixed number of seconds wide.
        /// </summary>
        int FixedDisplayDuration { get; set; }

        /// <summary>
        /// Display the current and alternate sets of dyna data.
        /// </summary>
        bool CompareDataSeries { get; set; }

        IDisplayScaleViewModelCommand DisplayScaleCommands { get; }
       
        /// <summary>
        /// Get-only; implementers supply the instances.
        /// </summary>
        IDisplayScaleViewModel DisplayScaleVM { get; }
    }

    /// <summary>
    /// Three members match the three power/torque scale sets; underlying values follow declaration
    /// order, so reordering changes any stored numeric value.
    /// </summary>
    public enum DisplayScalesMode
    {
        DisplayScalesMode_Engine,
        DisplayScalesMode_TractorPto,
        DisplayScalesMode_TractorEngine 
    }

    /// <summary>
    /// Five speed ranges; order sets the underlying values, so new members belong at the end.
    /// </summary>
    public enum DisplaySpeedScalesMode
    {
        Direct,
        Pto1000,
        Engine,
        Pto540,
        TractorEngine
    }

}
