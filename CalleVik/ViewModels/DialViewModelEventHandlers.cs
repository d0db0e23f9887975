/*
 * Declares four callback signatures, each taking a sender and its own event-args type.
 * IDialViewModel's three events use three of them, and the adapter's DataChanged uses the last.
 */
namespace CalleVik.ViewModels
{
    public delegate void DialViewConfigurationChanged(object sender, DialViewConfigurationChangedEventArgs e);
    public delegate void DialViewCurrentValueChanged(object sender, DialViewCurrentValueChangedEventArgs e);
    public delegate void DialViewModelTestDataDisplayObjectsAdapterDataChangedEventHandler(object sender, DialViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs e);
    public delegate void DialViewScaleChanged(object sender, DialViewScaleChangedEventArgs e);
}
