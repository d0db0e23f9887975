/*
 * Holds fixed string keys shared by the view models, and a logging interface with one
 * message-writing method.
 */
using CalleVik.DomainObjects;
using DynaTest.DataAccess;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// Most values are their constant's name with the first letter lowercased; IResultsEngine and
    /// IResultsTractorPTO both hold iResults.
    /// </summary>
    public static class StringConstants
    {
        public const string EOutOfRange = "eOutOfRange";
        public const string EValueRequired = "eValueRequired";
        public const string EEnginePTORatioRequired = "eEnginePTORatioRequired";
        public const string IPower = "iPower";
        public const string ISpeed = "iSpeed";
        public const string ITorque = "iTorque";
        public const string ITestTypeEngine = "iTestTypeEngine";
        public const string ITractorTestModePTO = "iTractorTestModePTO";
        public const string ITractorTestModeEngine = "iTractorTestModeEngine";
        public const string IResultsEngine = "iResults";
        public const string IResultsTractorPTO = "iResults";
        public const string IResultsTractorEngine = "iResultsTractorEngine";
    }

    public interface ISimpleLog
    {
        /// <summary>
        /// Callers that omit the flags pass info as false and timeStamp as true.
        /// </summary>
        void LogMessage(string message, bool info = false, bool timeStamp = true);
    }
}
