/*
 * Wraps an injected earthquake repository so callers get a new list of its quakes. MEF exports the
 * class and passes the repository in through the importing constructor.
 */
namespace EarthQuake.MapModule
{
    using System.ComponentModel.Composition;
    using System.Collections.Generic;

    using EarthQuake.Infrastructure;
    using EarthQuake.Shared;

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
            var data = new List<Earthquake>();
            // A null repository gives an empty list instead of an exception, and the returned list
            // is always a new one.
            if (_earthquakeRepository != null)
                data.AddRange(_earthquakeRepository.FindAll());
            return data;
        }
    }
}
