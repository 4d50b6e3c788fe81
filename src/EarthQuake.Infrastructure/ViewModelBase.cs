namespace EarthQuake.Infrastructure
{
    using Microsoft.Practices.Prism.ViewModel;

    /// <summary>
    /// Base of the view models: raises property changes for the views' bindings.
    /// </summary>
    public abstract class ViewModelBase : NotificationObject
    {
    }
}
