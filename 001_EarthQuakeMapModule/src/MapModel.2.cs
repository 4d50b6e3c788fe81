using EarthQuake.Infrastructure;
using EarthQuake.Shared;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using Microsoft.Practices.Prism.ViewModel;

namespace EarthQuake.MapModule
{
    /// <summary>
    /// Wraps an earthquake repository for the view model. The map view model builds its own
    /// instance with a USGSRepository.
    /// </summary>
    [Export]
    public class MapModel
    {

        private readonly IEarthquakeRepository _earthquakeRepository;

        [ImportingConstructor]
        public MapModel(IEarthquakeRepository earthquakeRepository)
        {
            _earthquakeRepository = earthquakeRepository;
        }

        [Export]
        public List<Earthquake> GetEarthquakeData()
        {
            var earthquakes = new List<Earthquake>();
            // Without a repository the result is an empty list, never null.
            if (this._earthquakeRepository != null)
                earthquakes.AddRange(this._earthquakeRepository.FindAll().AsEnumerable());

            return earthquakes;
        }

    }
}
