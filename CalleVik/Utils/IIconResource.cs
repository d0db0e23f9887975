using System.Drawing;

namespace CalleVik.Utils
{
    // Interface for accessing icon resources
    public interface IIconResource
    {
        /// <summary>
        /// Looks up an icon by its resource name.
        /// </summary>
        Icon GetIcon(string iconName);
    }
}
