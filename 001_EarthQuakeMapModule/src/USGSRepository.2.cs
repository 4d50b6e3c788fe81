using EarthQuake.Infrastructure;
using EarthQuake.Shared;
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json.Linq;
using System.Net;
using System.Windows;

namespace EarthQuake.MapModule
{
    public class USGSRepository : IEarthquakeRepository
    {
        public USGSRepository()
        {
            
        }

        #region IEarthQuakeRepository Members

        /// <summary>
        /// Downloads the whole feed on every call. Any failure while downloading or parsing gives
        /// an empty list instead of an exception.
        /// </summary>
        public List<Earthquake> FindAll()
        {
            List<Earthquake> earthQuakes;

            try
            {
                string usgsUrl = "http://earthquake.usgs.gov/earthquakes/feed/geojson/2.5/month";

                //load it synchronously
                string downloadedString = string.Empty;
                // GeoJSON stores coordinates as longitude first, then latitude. That is why index
                // 1 is read into Latitude and index 0 into Longitude below.
                using (WebClient client = new WebClient())
                {
                    //Sets user agent header.  
                    //With out this sometimes the response will come back with forbidden error response.
                    client.Headers.Add("User-Agent", "Mozilla/5.0 (compatible; MSIE 9.0; Windows NT 6.1; Trident/5.0)");

                    //make call to usgs url
                    downloadedString = client.DownloadString(new Uri(usgsUrl));

                    //convert the result into jobject
                    JObject parsedResult = JObject.Parse(downloadedString);

                    //parse the features of the result
                    earthQuakes = parsedResult.SelectToken("features")
                        .Select(item => new Earthquake(item.SelectToken("id").ToString())
                                      {
                                          Title = item.SelectToken("properties.place").ToString(),
                                          Magnitude = Convert.ToDouble(item.SelectToken("properties.mag").ToString()),
                                          Latitude = (double)item.SelectToken("geometry.coordinates[1]"),
                                          Longitude = (double)item.SelectToken("geometry.coordinates[0]"),
                                          LinkURL = "http://earthquake.usgs.gov" + item.SelectToken("properties.url").ToString(),
                                          EventDateTime = UTCDateTimeHelper.UTCTimeConverter(item.SelectToken("properties.time").ToString()),
                                          Source = "USGS"
                                      }).Select(q => q).ToList();
                }
            }
            catch
            {
                // A failed fetch looks the same to callers as a feed with no quakes.
                earthQuakes = new List<Earthquake>(); ;
            }


            return earthQuakes;
        }

        /// <summary>
        /// Fetches the full feed again for each lookup.
        /// </summary>
        public Earthquake FindById(string id)
        {
            var earthquakes = FindAll();


            // The id match ignores case. The result is null when no quake has that id.
            var earthQuake = earthquakes.Where(q => q.Id.ToLower() == id.ToLower()).Select(q => q)
                                    .FirstOrDefault();

            return earthQuake;
        }
        #endregion
    }
}
