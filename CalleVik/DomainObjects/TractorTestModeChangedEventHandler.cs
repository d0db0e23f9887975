/*
 * Defines the callback signature taking a sender and TractorTestModeChangedEventArgs.
 */
namespace CalleVik.DomainObjects
{
    public delegate void TractorTestModeChangedEventHandler(object sender, TractorTestModeChangedEventArgs e);
}
