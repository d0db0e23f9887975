namespace CalleVik.ViewModels
{
    /// <summary>
    /// All the interfaces of DisplayScaleViewModel in one.
    /// </summary>
    public interface IDisplayScaleViewModelAll : IDisplayScaleViewModel, IDisplayScaleViewModelControl, IDisplayScaleViewModelCommand
    {
        new bool IsDerivedUnitMain { get; set; }
    }
}
