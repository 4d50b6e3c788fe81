namespace EarthQuake.Infrastructure
{
    using System.Collections.Generic;

    using EarthQuake.Shared;

    /// <summary>
    /// A source of earthquake events.
    /// </summary>
    public interface IEarthquakeRepository
    {
        List<Earthquake> FindAll();

        Earthquake FindById(string id);
    }
}
