using System.ComponentModel;

namespace DynaTest.DataAccess
{
    /// <summary>
    /// The database file that every repository reads; a change tells them to drop their caches.
    /// </summary>
    public class DatabaseLocation : INotifyPropertyChanged
    {
        private string _dbLocation;

        public event PropertyChangedEventHandler PropertyChanged;

        public string DBLocation
        {
            get { return _dbLocation; }
            set
            {
                _dbLocation = value;
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs("DBLocation"));
            }
        }
    }
}
