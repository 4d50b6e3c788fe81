/*
 * Holds the latest status text and map centre published on the event aggregator, for the status
 * view to bind to. The constructor subscribes to StatusUpdatedEvent and LocationUpdatedEvent. Each
 * publish replaces the value through a private setter, which raises the change notification. Both
 * values stay null until their first event arrives.
 */
namespace EarthQuake.StatusModule.ViewModels
{
    using System.ComponentModel.Composition;

    using Microsoft.Practices.Prism.Events;

    using EarthQuake.Infrastructure;
    using EarthQuake.Infrastructure.Events.Composite;
    using EarthQuake.Shared;

    /// <summary>
    /// The latest status message and map centre that the other modules publish.
    /// </summary>
    [PartCreationPolicy(CreationPolicy.Shared)]
    [Export(typeof(StatusViewModel))]
    public class StatusViewModel : ViewModelBase
    {
        private string _status;
        private MapLocation _mapCentre;

        [ImportingConstructor]
        public StatusViewModel(IEventAggregator eventAggregator)
        {
            // No thread option is given, so Prism runs these handlers on the publisher's thread.
            // The map view model publishes its status from a background task continuation.
            eventAggregator.GetEvent<StatusUpdatedEvent>().Subscribe(status => Status = status);
            eventAggregator.GetEvent<LocationUpdatedEvent>().Subscribe(location => MapCentre = location);
        }

        public string Status
        {
            get { return _status; }
            private set
            {
                _status = value;
                RaisePropertyChanged("Status");
            }
        }

        public MapLocation MapCentre
        {
            get { return _mapCentre; }
            private set
            {
                _mapCentre = value;
                RaisePropertyChanged("MapCentre");
            }
        }
    }
}
