namespace CalleVik.Utils
{
    /// <summary>
    /// Resolves display text by tag, so views avoid hard-coded strings.
    /// </summary>
    public interface IStringResource
    {
        /// <summary>
        /// Retrieves a string resource from resource file, by tag
        /// </summary>
        /// <param name="tag">resource name</param>
        string GetString(string tag);
    }
}
