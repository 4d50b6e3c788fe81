namespace EarthQuake.MapModule
{
    using System.Collections.Generic;
    using System.Globalization;
    using System.Linq;
    using System.Net;

    using Newtonsoft.Json;
    using Newtonsoft.Json.Linq;

    using EarthQuake.Infrastructure;
    using EarthQuake.Shared;

    public class USGSRepository : IEarthquakeRepository
    {
        public USGSRepository() { }

        public List<Earthquake> FindAll()
        {
            List<Earthquake> lstEarthquake;

            try
            {
                using (WebClient wc = new WebClient())
                {
                    wc.Headers.Add("User-Agent", "Mozilla/5.0 (compatible; MSIE 9.0; Windows NT 6.1; Trident/5.0)");

                    string jsonData = wc.DownloadString("http://earthquake.usgs.gov/earthquakes/feed/geojson/2.5/month");

                    JObject result = JObject.Parse(jsonData);

                    lstEarthquake = result.SelectToken("features")
                    .Select(Item => new Earthquake(Item.SelectToken("id").ToString())
                        {
                            Title = Item.SelectToken("properties.place").ToString(),
                            Magnitude = double.Parse(Item.SelectToken("properties.mag").ToString(), CultureInfo.InvariantCulture),
                            Latitude = (double)Item.SelectToken("geometry.coordinates[1]"),
                            Longitude = (double)Item.SelectToken("geometry.coordinates[0]"),
                            LinkURL = "http://earthquake.usgs.gov" + Item.SelectToken("properties.url").ToString(),
                            EventDateTime = UTCDateTimeHelper.UTCTimeConverter(Item.SelectToken("properties.time").ToString()),
                            Source = "USGS",
                        }).ToList();
                }
            }
            catch
            {
                lstEarthquake = new List<Earthquake>();
            }

            return lstEarthquake;
        }

        public Earthquake FindById(string id)
        {
            return (FindAll().Where(q => q.Id.ToLower() == id.ToLower()).Select(q => q)).FirstOrDefault();
        }
    }
}
