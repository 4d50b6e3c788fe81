namespace EarthQuake.MapModule
{
    using System.ComponentModel.Composition;
    using System.Collections.Generic;
    using System.Linq;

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
            if (_earthquakeRepository != null)
                data.AddRange(_earthquakeRepository.FindAll().AsEnumerable());
            return data;
        }
    }
}
