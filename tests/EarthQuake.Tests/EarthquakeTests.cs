/*
 * Checks that Earthquake equality and hash codes go by the Id given to the constructor, not by
 * Title, so a lookup in a collection finds a quake that was read again.
 */
namespace EarthQuake.Tests
{
    using System.Collections.ObjectModel;

    using EarthQuake.Shared;

    using Xunit;

    public class EarthquakeTests
    {
        [Fact]
        public void Quakes_AreEqualByIdSoACollectionKnowsTheQuakesItHolds()
        {
            var shown = new ObservableCollection<Earthquake> { new Earthquake("ak0123") { Title = "first read" } };

            Assert.Contains(new Earthquake("ak0123") { Title = "read again" }, shown);
            // A matching Title alone does not make a match.
            Assert.DoesNotContain(new Earthquake("us0456") { Title = "first read" }, shown);
            Assert.Equal(new Earthquake("ak0123").GetHashCode(), new Earthquake("ak0123").GetHashCode());
        }
    }
}
