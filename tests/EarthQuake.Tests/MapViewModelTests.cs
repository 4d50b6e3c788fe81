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
        private readonly MapViewModel _viewModel;

        public MapViewModelTests()
        {
            // An empty feed: a quake would be added through the WPF dispatcher, which cannot load here.
            LoopbackFeed.Serve("{\"type\":\"FeatureCollection\",\"features\":[]}");
            _eventAggregator.GetEvent<StatusUpdatedEvent>().Subscribe(_statuses.Add);

            var container = new CompositionContainer(new TypeCatalog(typeof(MapViewModel)));
            container.ComposeExportedValue<IEventAggregator>(_eventAggregator);
            _viewModel = container.GetExportedValue<MapViewModel>();
        }

        private string NextStatus()
        {
            string status;
            Assert.True(_statuses.TryTake(out status, TimeSpan.FromSeconds(30)), "no status was published");
            return status;
        }

        [Fact]
        public void Start_LoadsTheFeedReportingUpdatingThenIdle()
        {
            Assert.Equal("Updating Quake locations...", NextStatus());
            Assert.Equal("Idle...", NextStatus());
            Assert.Empty(_viewModel.EarthquakeLocations);
        }

        [Fact]
        public void RefreshEvent_ReloadsOnRefreshAlone()
        {
            NextStatus();
            NextStatus();

            _eventAggregator.GetEvent<RefreshEvent>().Publish("refresh");
            _eventAggregator.GetEvent<RefreshEvent>().Publish("Reload");
            Assert.Empty(_statuses);

            _eventAggregator.GetEvent<RefreshEvent>().Publish("Refresh");
            Assert.Equal("Updating Quake locations...", NextStatus());
            Assert.Equal("Idle...", NextStatus());
        }

        [Fact]
        public void MapNavigationCommand_MovesTenDegreesOrRecentresAndPublishesEachMove()
        {
            var published = new List<MapLocation>();
            _eventAggregator.GetEvent<LocationUpdatedEvent>().Subscribe(published.Add);
            var start = _viewModel.MapCentreLocation;
            Assert.Equal(51.474007, start.Latitude);
            Assert.Equal(-0.10986, start.Longitude);

            _viewModel.MapNavigationCommand.Execute("Left");
            Assert.Equal(-10.10986, _viewModel.MapCentreLocation.Longitude, 6);
            _viewModel.MapNavigationCommand.Execute("up");
            Assert.Equal(61.474007, _viewModel.MapCentreLocation.Latitude, 6);
            _viewModel.MapNavigationCommand.Execute("RIGHT");
            _viewModel.MapNavigationCommand.Execute("Right");
            Assert.Equal(9.89014, _viewModel.MapCentreLocation.Longitude, 6);
            _viewModel.MapNavigationCommand.Execute("Down");
            _viewModel.MapNavigationCommand.Execute("Down");
            Assert.Equal(41.474007, _viewModel.MapCentreLocation.Latitude, 6);

            _viewModel.MapNavigationCommand.Execute("Home");
            Assert.Equal(51.474007, _viewModel.MapCentreLocation.Latitude);
            Assert.Equal(-0.10986, _viewModel.MapCentreLocation.Longitude);

            Assert.Equal(7, published.Count);
            Assert.Equal(41.474007, published[5].Latitude, 6);
            Assert.Equal(9.89014, published[5].Longitude, 6);
            Assert.Equal(51.474007, published[6].Latitude);
        }

        [Fact]
        public void ZoomLevel_BelowOneBecomesFiveAndIsReportedRoundedUp()
        {
            Assert.Equal(5, _viewModel.ZoomLevel);

            _viewModel.ZoomLevel = 7.2;
            Assert.Equal(8, _viewModel.ZoomLevel);

            _viewModel.ZoomLevel = 0.5;
            Assert.Equal(5, _viewModel.ZoomLevel);
        }

        [Fact]
        public void MapMode_FollowsTheSelectedEntryOfMapModes()
        {
            var modes = _viewModel.MapModes.ToList();
            Assert.Equal(modes[0], _viewModel.SelectedMapMode);
            Assert.True(Assert.IsType<AerialMode>(_viewModel.MapMode).Labels);

            _viewModel.SelectedMapMode = modes[1];
            Assert.False(Assert.IsType<AerialMode>(_viewModel.MapMode).Labels);

            _viewModel.SelectedMapMode = modes[2];
            Assert.IsType<RoadMode>(_viewModel.MapMode);

            _viewModel.SelectedMapMode = modes[0];
            Assert.True(Assert.IsType<AerialMode>(_viewModel.MapMode).Labels);
        }

        [Fact]
        public void PinMouseOverCommand_SelectsAQuakeAndAnythingElseClearsIt()
        {
            var quake = new Earthquake("ak0123") { Title = "12km N of Anchor Point, Alaska" };
            var changed = new List<string>();
            _viewModel.PropertyChanged += (sender, e) => changed.Add(e.PropertyName);

            _viewModel.PinMouseOverCommand.Execute(quake);
            Assert.Same(quake, _viewModel.SelectedQuake);
            Assert.True(_viewModel.IsQuakeDetailPopupOpen);
            Assert.Contains("IsQuakeDetailPopupOpen", changed);

            _viewModel.PinMouseOverCommand.Execute("ak0123");
            Assert.Null(_viewModel.SelectedQuake);
            Assert.False(_viewModel.IsQuakeDetailPopupOpen);

            _viewModel.PinMouseOverCommand.Execute(quake);
            _viewModel.PinMouseOverCommand.Execute(null);
            Assert.False(_viewModel.IsQuakeDetailPopupOpen);
        }
    }
}
