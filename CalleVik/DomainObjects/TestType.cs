namespace CalleVik.DomainObjects
{
    /// <summary>
    /// Enumerate known testtypes
    /// The underlying int type is used for database linkage
    /// </summary>
    public enum TestType : int
    {
        /// <summary>
        /// Stored as ints; keep existing numbers stable when adding types.
        /// </summary>
        Tractor = 0,
        Engine = 1
    }
}
