using CalleVik.Commands;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// Interface for commands, pattern only - does not implement command framework
    /// </summary>
    public interface IDisplayScaleViewModelCommand
    {
        // Displays the next ScaleValue in the current ScaleGroup
        INJFCommand ScaleUpCommand { get; }

        // Displays the previous ScaleValue in the current ScaleGroup
        INJFCommand ScaleDownCommand { get; }
    }
}
