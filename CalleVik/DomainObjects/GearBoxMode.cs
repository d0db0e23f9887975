namespace CalleVik.DomainObjects
{
    /// <summary>
    /// Enumerates known Gearbox modes
    /// The underlying int type is used for database linkage
    /// </summary>
    public enum GearBoxMode : int
    {
        /// <summary>
        /// Values are stored as ints, so never renumber existing members.
        /// </summary>
        Direct = 0,
        PTO = 1,
        Engine = 2,
        RpmError = 3
    }
}
