// Stand-in for Prism 4's NotificationObject (Microsoft.Practices.Prism.ViewModel).
namespace Microsoft.Practices.Prism.ViewModel
{
    using System.ComponentModel;

    public abstract class NotificationObject : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Prism's NotificationObject also has overloads taking several names or a property
        /// expression; this stub has only this one.
        /// </summary>
        protected virtual void RaisePropertyChanged(string propertyName)
        {
            var handler = PropertyChanged;
            if (handler != null)
                handler(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
