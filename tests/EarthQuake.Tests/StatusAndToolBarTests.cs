/*
 * Checks the status bar and toolbar view models through the event aggregator alone, with Compose
 * building each one from a one-type MEF catalog that has this test's aggregator exported. The stub
 * aggregator calls subscribers before Publish returns, so the asserts right after publishing need
 * no waiting.
 */
namespace EarthQuake.Tests
{
    using System.Collections.Generic;
    using System.ComponentModel.Composition;
    using System.ComponentModel.Composition.Hosting;

    using Microsoft.Practices.Prism.Events;

    using EarthQuake.Infrastructure.Events.Composite;
    using EarthQuake.Shared;
    using EarthQuake.StatusModule.ViewModels;
    using EarthQuake.ToolBarModule.ViewModels;

    using Xunit;

    public class StatusAndToolBarTests
    {
        private readonly EventAggregator _eventAggregator = new EventAggregator();

        private T Compose<T>()
        {
            var container = new CompositionContainer(new TypeCatalog(typeof(T)));
            container.ComposeExportedValue<IEventAggregator>(_eventAggregator);
            return container.GetExportedValue<T>();
        }

        [Fact]
        public void StatusBar_ShowsTheLatestStatusAndMapCentre()
        {
            var statusBar = Compose<StatusViewModel>();

            _eventAggregator.GetEvent<StatusUpdatedEvent>().Publish("Updating Quake locations...");
            // With two statuses in a row, the later one replaces the earlier.
            _eventAggregator.GetEvent<StatusUpdatedEvent>().Publish("Idle...");
            _eventAggregator.GetEvent<LocationUpdatedEvent>().Publish(new MapLocation { Latitude = 61.474007, Longitude = -0.10986 });

            Assert.Equal("Idle...", statusBar.Status);
            Assert.Equal(61.474007, statusBar.MapCentre.Latitude);
            Assert.Equal(-0.10986, statusBar.MapCentre.Longitude);
        }

        [Fact]
        public void ToolBarRefresh_PublishesRefreshEvent()
        {
            var toolBar = Compose<ToolBarViewModel>();
            var published = new List<string>();
            _eventAggregator.GetEvent<RefreshEvent>().Subscribe(published.Add);

            toolBar.RefreshCommand.Execute(null);

            // The refresh gives exactly one payload, the text Refresh, which is the case-sensitive
            // value that MapViewModel reloads on.
            Assert.Equal(new[] { "Refresh" }, published);
        }
    }
}
