using System.Drawing;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// All the interfaces of DialViewModel in one.
    /// </summary>
    public interface IDialViewModelAll : IDialViewModel, IDialViewModelControl
    {
        new bool ShowInner { get; set; }
        new Color NeedleColour { get; set; }
        new string Title { get; set; }
        new string UnitDescription { get; set; }
    }
}
