/*
 * Declares the delegate type used for live test data change events.
 */
using CalleVik.DomainObjects;
using DynaTest.DataAccess;

namespace CalleVik.ViewModels
{
    public delegate void LiveTestDataChangedEventHandler(object sender, LiveTestDataChangedEventArgs e);
}
