/*
 * Defines the ScaleChanged signature used by IDisplayScaleViewModel and its dial adapter.
 */
namespace CalleVik.ViewModels
{
    public delegate void DisplayScaleViewModelScaleChangedEventHandler(object sender, DisplayScaleViewModelScaleChangedEventArgs e);
}
