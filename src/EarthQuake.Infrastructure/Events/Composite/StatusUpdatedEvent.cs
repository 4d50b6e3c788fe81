namespace EarthQuake.Infrastructure.Events.Composite
{
    using Microsoft.Practices.Prism.Events;

    /// <summary>
    /// Published with a status message for the status bar.
    /// </summary>
    public class StatusUpdatedEvent : CompositePresentationEvent<string>
    {
    }
}
