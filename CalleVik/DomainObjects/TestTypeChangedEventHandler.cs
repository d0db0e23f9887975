/*
 * Defines the callback signature taking a sender and TestTypeChangedEventArgs.
 */
namespace CalleVik.DomainObjects
{
    public delegate void TestTypeChangedEventHandler(object sender, TestTypeChangedEventArgs e);
}
