using System.ComponentModel.DataAnnotations;
using CalleVik.ConfigData;
using CalleVik.DAO;
using CalleVik.DomainObjects;
using CalleVik.DomainObjectCollections;
using CalleVik.Settings;
using DynaTest.DataAccess;
using CalleVik.TestProgramControllers;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// Handlers run on the thread that raises the event, which may not be the UI thread.
    /// </summary>
    public delegate void LiveTestDataChangedEventHandler(object sender, LiveTestDataChangedEventArgs e);
}
