using CalleVik.ViewModels;
using System.Windows.Forms;
using DynaTest.DataAccess;
using CalleVik.DomainObjects;

namespace CalleVik.Utils
{
    /// <summary>
    /// The Null logger - does nothing - note that you can use this
    /// to satisfy classes that dependency inject a logger.
    /// </summary>
    public class NullLogger : ISimpleLog
    {
        public void LogMessage(string message, bool info = false, bool timeStamp = true)
        {
            // does nothing
        }

    }
}
