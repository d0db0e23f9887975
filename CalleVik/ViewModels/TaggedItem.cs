/*
 * Pairs a display name with an arbitrary tag object; ToString returns the name, so controls that
 * show an item's string show the name.
 */
using CalleVik.DomainObjects;
using System.Windows.Forms;

namespace CalleVik.ViewModels
{
    public class TaggedItem
    {
        private string _name;
        private object _tag;
        public TaggedItem(string name, object tag)
        {
            _name = name;
            _tag = tag;
        }
        public string Name { get { return _name; } }
        public object Tag { get { return _tag; } }
        public override string ToString()
        {
            return _name;
        }
    }
}
