/*
 * Tests USGSRepository, directly and through MapModel, against JSON that LoopbackFeed serves in
 * place of the USGS feed. Each test calls Serve before reading, and the served body stays until
 * the next Serve.
 */
namespace EarthQuake.Tests
{
    using System;
    using System.Globalization;

    using EarthQuake.MapModule;

    using Xunit;

    public class USGSRepositoryTests
    {
        /// <summary>
        /// The two features have distinct ids, magnitudes and times, and the second time is 123456
        /// ms after the first.
        /// </summary>
        private const string TwoQuakes = @"{""type"":""FeatureCollection"",""features"":[
            {""id"":""ak0123"",""properties"":{""mag"":4.5,""place"":""12km N of Anchor Point, Alaska"",""time"":1700000000000,""url"":""/earthquakes/eventpage/ak0123""},""geometry"":{""coordinates"":[-151.75,59.9,35.2]}},
            {""id"":""us0456"",""properties"":{""mag"":2.75,""place"":""Off the coast of Chile"",""time"":1700000123456,""url"":""/earthquakes/eventpage/us0456""},""geometry"":{""coordinates"":[-72.1,-35.25,10]}}]}";

        [Fact]
        public void GetEarthquakeData_ReadsEveryQuakeOfTheFeed()
        {
            LoopbackFeed.Serve(TwoQuakes);
            var culture = CultureInfo.CurrentCulture;
            // The magnitude is read the same whatever the culture's decimal separator.
            CultureInfo.CurrentCulture = new CultureInfo("de-DE");
            try
            {
                var quakes = new MapModel(new USGSRepository()).GetEarthquakeData();

                Assert.Equal(2, quakes.Count);
                var first = quakes[0];
                Assert.Equal("ak0123", first.Id);
                Assert.Equal("12km N of Anchor Point, Alaska", first.Title);
                Assert.Equal(4.5, first.Magnitude);
                Assert.Equal(59.9, first.Latitude);
                // GeoJSON puts longitude first, so the coordinates [-151.75, 59.9] give latitude
                // 59.9 and longitude -151.75.
                Assert.Equal(-151.75, first.Longitude);
                // The feed's url is relative, and the quake's link puts the USGS site in front of
                // it.
                Assert.Equal("http://earthquake.usgs.gov/earthquakes/eventpage/ak0123", first.LinkURL);
                // The time is milliseconds since the Unix epoch: 1700000000000 ms is 1,700,000,000
                // s, which is 22:13:20 UTC.
                Assert.Equal(new DateTime(2023, 11, 14, 22, 13, 20, DateTimeKind.Utc), first.EventDateTime);
                Assert.Equal(DateTimeKind.Utc, first.EventDateTime.Kind);
                Assert.Equal("USGS", first.Source);
                Assert.Equal("us0456", quakes[1].Id);
                Assert.Equal(2.75, quakes[1].Magnitude);
                Assert.Equal(-35.25, quakes[1].Latitude);
                // The second quake comes 123456 ms later, which is 2 min 3.456 s on and so
                // 22:15:23.456.
                Assert.Equal(new DateTime(2023, 11, 14, 22, 15, 23, 456, DateTimeKind.Utc), quakes[1].EventDateTime);
            }
            finally
            {
                // The culture is restored even when an assert fails, so the German culture does
                // not stay on this thread for the next test.
                CultureInfo.CurrentCulture = culture;
            }
        }

        [Theory]
        [InlineData(500, "{\"features\":[]}")]
        [InlineData(200, "<html>not the feed</html>")]
        public void GetEarthquakeData_IsEmptyWhenTheFeedFailsOrIsNotJson(int status, string body)
        {
            // A 500 with a valid empty feed and a 200 with HTML both give an empty list, not an
            // exception.
            LoopbackFeed.Serve(body, status);

            Assert.Empty(new MapModel(new USGSRepository()).GetEarthquakeData());
        }

        [Fact]
        public void FindById_MatchesIgnoringCaseAndIsNullForAnUnknownId()
        {
            LoopbackFeed.Serve(TwoQuakes);
            var repository = new USGSRepository();

            // The upper-case US0456 still finds us0456.
            Assert.Equal("Off the coast of Chile", repository.FindById("US0456").Title);
            Assert.Null(repository.FindById("nc9999"));
        }
    }
}
