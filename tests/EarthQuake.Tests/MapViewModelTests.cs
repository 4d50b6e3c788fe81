/*
 * Drives MapViewModel through the event aggregator and its commands, with the feed answered by
 * LoopbackFeed. Start points the feed at the given JSON, queues every StatusUpdatedEvent payload,
 * and then composes the view model from a one-type MEF catalog with this test's aggregator
 * exported. NextStatus takes those statuses in order and waits for each, because the load may
 * publish them from another thread. xUnit makes a new instance for each test, so every test starts
 * with its own aggregator and an empty queue.
 */
namespace EarthQuake.Tests
{
    using System;
    using System.Collections.Concurrent;
    using System.Collections.Generic;
    using System.ComponentModel.Composition;
    using System.ComponentModel.Composition.Hosting;
    using System.Linq;

    using Microsoft.Maps.MapControl.WPF;
    using Microsoft.Practices.Prism.Events;

    using EarthQuake.Infrastructure.Events.Composite;
    using EarthQuake.MapModule.ViewModels;
    using EarthQuake.Shared;

    using Xunit;

    public class MapViewModelTests
    {
        private readonly EventAggregator _eventAggregator = new EventAggregator();
        private readonly BlockingCollection<string> _statuses = new BlockingCollection<string>();
        // An empty feed: a quake would be added through the WPF dispatcher, which cannot load here.
        private const string EmptyFeed = "{\"type\":\"FeatureCollection\",\"features\":[]}";

        private MapViewModel Start(string feed)
        {
            // This must come before composing: the first use of LoopbackFeed also installs its
            // proxy, and the first status is expected with no call beyond creating the view model.
            LoopbackFeed.Serve(feed);
            // The subscription comes before composition so that the load's first status has a
            // listener when it is published.
            _eventAggregator.GetEvent<StatusUpdatedEvent>().Subscribe(_statuses.Add);

            var container = new CompositionContainer(new TypeCatalog(typeof(MapViewModel)));
            container.ComposeExportedValue<IEventAggregator>(_eventAggregator);
            return container.GetExportedValue<MapViewModel>();
        }

        private string NextStatus()
        {
            string status;
            // After 30 seconds the test fails instead of hanging on a status that never comes.
            Assert.True(_statuses.TryTake(out status, TimeSpan.FromSeconds(30)), "no status was published");
            return status;
        }

        [Fact]
        public void Start_LoadsTheFeedReportingUpdatingThenIdle()
        {
            var viewModel = Start(EmptyFeed);
            Assert.Equal("Updating Quake locations...", NextStatus());
            Assert.Equal("Idle...", NextStatus());
            Assert.Empty(viewModel.EarthquakeLocations);
        }

        [Fact]
        public void Start_ReportsAnErrorWhenAddingTheQuakesThrows()
        {
            // No WPF application runs here, so handing a quake to the dispatcher throws.
            Start(@"{""features"":[{""id"":""ak0123"",""properties"":{""mag"":4.5,""place"":""Alaska"",""time"":1700000000000,""url"":""/e""},""geometry"":{""coordinates"":[-151.75,59.9,35.2]}}]}");

            // The one feature in the feed reaches the step that adds quakes, so the error follows
            // Updating in place of Idle.
            Assert.Equal("Updating Quake locations...", NextStatus());
            Assert.Equal("Error getting quake events", NextStatus());
        }

        [Fact]
        public void RefreshEvent_ReloadsOnRefreshAlone()
        {
            Start(EmptyFeed);
            // These two calls drain the statuses of the load started by composition, so the queue
            // then holds only what the refresh payloads cause.
            NextStatus();
            NextStatus();

            _eventAggregator.GetEvent<RefreshEvent>().Publish("refresh");
            _eventAggregator.GetEvent<RefreshEvent>().Publish("Reload");
            // The match on the payload is case-sensitive, so neither refresh nor Reload starts a
            // load.
            Assert.Empty(_statuses);

            _eventAggregator.GetEvent<RefreshEvent>().Publish("Refresh");
            Assert.Equal("Updating Quake locations...", NextStatus());
            Assert.Equal("Idle...", NextStatus());
        }

        [Fact]
        public void MapNavigationCommand_MovesTenDegreesOrRecentresAndPublishesEachMove()
        {
            var viewModel = Start(EmptyFeed);
            var published = new List<MapLocation>();
            _eventAggregator.GetEvent<LocationUpdatedEvent>().Subscribe(published.Add);
            var start = viewModel.MapCentreLocation;
            Assert.Equal(51.474007, start.Latitude);
            Assert.Equal(-0.10986, start.Longitude);

            // Each step moves the centre ten degrees, with the direction matched ignoring case:
            // Left takes the longitude from -0.10986 to -10.10986.
            viewModel.MapNavigationCommand.Execute("Left");
            Assert.Equal(-10.10986, viewModel.MapCentreLocation.Longitude, 6);
            viewModel.MapNavigationCommand.Execute("up");
            Assert.Equal(61.474007, viewModel.MapCentreLocation.Latitude, 6);
            // Two steps right go 20 degrees east of -10.10986, giving 9.89014, and the six-digit
            // precision allows for floating-point sums.
            viewModel.MapNavigationCommand.Execute("RIGHT");
            viewModel.MapNavigationCommand.Execute("Right");
            Assert.Equal(9.89014, viewModel.MapCentreLocation.Longitude, 6);
            viewModel.MapNavigationCommand.Execute("Down");
            viewModel.MapNavigationCommand.Execute("Down");
            Assert.Equal(41.474007, viewModel.MapCentreLocation.Latitude, 6);

            // Home restores the exact starting centre, so these asserts need no precision.
            viewModel.MapNavigationCommand.Execute("Home");
            Assert.Equal(51.474007, viewModel.MapCentreLocation.Latitude);
            Assert.Equal(-0.10986, viewModel.MapCentreLocation.Longitude);

            // Seven commands give seven payloads: index 5 is the centre after the second Down, and
            // index 6 is the Home centre.
            Assert.Equal(7, published.Count);
            Assert.Equal(41.474007, published[5].Latitude, 6);
            Assert.Equal(9.89014, published[5].Longitude, 6);
            Assert.Equal(51.474007, published[6].Latitude);
        }

        [Fact]
        public void ZoomLevel_BelowOneBecomesFiveAndIsReportedRoundedUp()
        {
            var viewModel = Start(EmptyFeed);
            Assert.Equal(5, viewModel.ZoomLevel);

            // A set value of 7.2 is reported rounded up, as 8.
            viewModel.ZoomLevel = 7.2;
            Assert.Equal(8, viewModel.ZoomLevel);

            // Below one, the level becomes 5 and is not rounded up to 1.
            viewModel.ZoomLevel = 0.5;
            Assert.Equal(5, viewModel.ZoomLevel);
        }

        [Fact]
        public void MapMode_FollowsTheSelectedEntryOfMapModes()
        {
            var viewModel = Start(EmptyFeed);
            var modes = viewModel.MapModes.ToList();
            // Entry 0 is selected at the start and gives aerial with labels, entry 1 gives aerial
            // without labels, and entry 2 gives the road mode.
            Assert.Equal(modes[0], viewModel.SelectedMapMode);
            Assert.True(Assert.IsType<AerialMode>(viewModel.MapMode).Labels);

            viewModel.SelectedMapMode = modes[1];
            Assert.False(Assert.IsType<AerialMode>(viewModel.MapMode).Labels);

            viewModel.SelectedMapMode = modes[2];
            Assert.IsType<RoadMode>(viewModel.MapMode);

            viewModel.SelectedMapMode = modes[0];
            Assert.True(Assert.IsType<AerialMode>(viewModel.MapMode).Labels);
        }

        [Fact]
        public void PinMouseOverCommand_SelectsAQuakeAndAnythingElseClearsIt()
        {
            var viewModel = Start(EmptyFeed);
            var quake = new Earthquake("ak0123") { Title = "12km N of Anchor Point, Alaska" };
            var changed = new List<string>();
            // The property names are recorded so the test can see that opening the popup is
            // announced to bindings.
            viewModel.PropertyChanged += (sender, e) => changed.Add(e.PropertyName);

            viewModel.PinMouseOverCommand.Execute(quake);
            Assert.Same(quake, viewModel.SelectedQuake);
            Assert.True(viewModel.IsQuakeDetailPopupOpen);
            Assert.Contains("IsQuakeDetailPopupOpen", changed);

            // Any parameter that is not an Earthquake, even a string equal to the quake's Id,
            // clears the selection and closes the popup.
            viewModel.PinMouseOverCommand.Execute("ak0123");
            Assert.Null(viewModel.SelectedQuake);
            Assert.False(viewModel.IsQuakeDetailPopupOpen);

            viewModel.PinMouseOverCommand.Execute(quake);
            // A null parameter closes the popup as well.
            viewModel.PinMouseOverCommand.Execute(null);
            Assert.False(viewModel.IsQuakeDetailPopupOpen);
        }
    }
}
