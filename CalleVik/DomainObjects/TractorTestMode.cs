namespace CalleVik.DomainObjects
{
    /// <summary>
    /// Enumerates known Tractor Test Modes
    /// The underlying int type is used for database linkage
    /// </summary>
    public enum TractorTestMode : int
    {
        /// <summary>
        /// Stored as ints; keep existing numbers stable when adding modes.
        /// </summary>
        TractorPTO = 0,
        TractorEngine = 1
    }
}
