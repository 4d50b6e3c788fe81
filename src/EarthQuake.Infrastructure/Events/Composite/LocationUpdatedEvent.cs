namespace EarthQuake.Infrastructure.Events.Composite
{
    using Microsoft.Practices.Prism.Events;

    using EarthQuake.Shared;

    /// <summary>
    /// Published with the new centre whenever the map moves.
    /// </summary>
    public class LocationUpdatedEvent : CompositePresentationEvent<MapLocation>
    {
    }
}
