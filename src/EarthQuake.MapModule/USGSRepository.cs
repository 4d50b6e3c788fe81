/*
 * Downloads the monthly earthquake GeoJSON feed from the USGS service and turns each feature into
 * an Earthquake tagged with USGS as its source. FindAll does the whole web request and parse on
 * every call. FindById reuses FindAll, so each lookup repeats the download. Any failure during the
 * download or the parsing is caught and returned as an empty list.
 */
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

        #region IEarthQuakeRepository Members

        public List<Earthquake> FindAll()
        {
            List<Earthquake> lstEarthquake;

            // GeoJSON stores coordinates as longitude then latitude, which is why index 1 feeds
            // Latitude and index 0 feeds Longitude below. Magnitude is parsed with the invariant
            // culture so a decimal point reads the same under any system locale. The feed's
            // relative url is prefixed with the site host to make LinkURL.
            try
            {
                using (WebClient wc = new WebClient())
                {
                    //Sets user agent header.  
                    //With out this sometimes the response will come back with forbidden error response.
                    wc.Headers.Add("User-Agent", "Mozilla/5.0 (compatible; MSIE 9.0; Windows NT 6.1; Trident/5.0)");

                    //make call to usgs url
                    string jsonData = wc.DownloadString("http://earthquake.usgs.gov/earthquakes/feed/geojson/2.5/month");

                    //convert the result into jobject
                    JObject result = JObject.Parse(jsonData);

                    //parse the features of the result
                    lstEarthquake = result.SelectToken("features")
                    .Select(Item => new Earthquake(Item.SelectToken("id").ToString())
                        {
                            Title = Item.SelectToken("properties.place").ToString(),
                            Magnitude = double.Parse(Item.SelectToken("properties.mag").ToString(Formatting.None), CultureInfo.InvariantCulture),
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
                // Every exception lands here, whether from the network, the JSON parsing, a
                // missing token or a number that fails to parse. An error and an empty feed
                // therefore both give an empty list.
                lstEarthquake = new List<Earthquake>();
            }

            return lstEarthquake;
        }

        public Earthquake FindById(string id)
        {
            // Ids are matched without regard to case by lowercasing both sides. The result is null
            // when nothing matches, which includes the case where FindAll failed and returned an
            // empty list.
            return FindAll().Where(q => q.Id.ToLower() == id.ToLower()).FirstOrDefault();
        }
        #endregion
    }
}
