namespace EarthQuake.Infrastructure.Events.Composite
{
    using Microsoft.Practices.Prism.Events;

    /// <summary>
    /// Published with "Refresh" to reload the data shown.
    /// </summary>
    public class RefreshEvent : CompositePresentationEvent<string>
    {
    }
}
