namespace EarthQuake.MapModule.ViewModels
{
    using Microsoft.Maps.MapControl.WPF;
    using Microsoft.Maps.MapControl.WPF.Design;
    using Microsoft.Practices.Prism.Commands;
    using Microsoft.Practices.Prism.Events;
    using Microsoft.Practices.Prism.ViewModel;
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel.Composition;
    using System.Linq;
    using System.Threading.Tasks;
    using System.Windows;
    using System.Windows.Threading;

    using EarthQuake.Infrastructure;
    using EarthQuake.Infrastructure.Events.Composite;
    using EarthQuake.Shared;

    /// <summary>
    /// Shared part, so all importers get the same view model and the same pin collection.
    /// </summary>
    [Export(typeof(MapViewModel)), PartCreationPolicy(CreationPolicy.Shared)]
    public class MapViewModel : ViewModelBase
    {

        #region Member Variables

        private readonly IEventAggregator _eventAggregator;
        private readonly LocationConverter _locationConverter = new LocationConverter();
        private readonly Dictionary<string, MapMode> _mapModes = new Dictionary<string, MapMode>();

        private Location _location;
        private Location _defaultLocation;
        private MapMode _mapMode;
        private string _selectedMapMode;
        private ObservableCollection<Earthquake> _earthquakeLocations;
        private Earthquake _selectedQuake;
        private double _zoomLevel;

        private string _quakeText;
        private string _quakePosition;

        #endregion

        #region Commands

        private DelegateCommand<object> _pinMouseOverCommand;
        public DelegateCommand<object> PinMouseOverCommand
        {
            get
            {
                return _pinMouseOverCommand;
            }
        }


        private DelegateCommand<string> _mapNavigationCommand;
        public DelegateCommand<string> MapNavigationCommand
        {
            get
            {
                return _mapNavigationCommand;
            }
        }

        #endregion

        #region Bindable Properties

        public Location MapCentreLocation
        {
            get
            {
                // An unset centre falls back to the default location and keeps it from then on.
                if (this._location == null)
                    this._location = this._defaultLocation;

                return this._location;
            }
            set
            {
                this._location = value;

                //publish event that the map has been updated
                this._eventAggregator.GetEvent<LocationUpdatedEvent>().Publish(new EarthQuake.Shared.MapLocation() { Latitude = value.Latitude, Longitude = value.Longitude });

                this.RaisePropertyChanged("MapCentreLocation");
            }
        }

        public double ZoomLevel
        {
            get
            {
                // A zoom below 1, including the initial 0, is replaced by 5.
                if (this._zoomLevel < 1)
                    this._zoomLevel = 5;

                // Rounded up to a whole level, so a stored 5.2 is reported as 6.
                return Math.Ceiling(this._zoomLevel);
            }
            set
            {

                this._zoomLevel = value;

                this.RaisePropertyChanged("ZoomLevel");
            }
        }

        public ObservableCollection<Earthquake> EarthquakeLocations
        {
            get
            {
                return this._earthquakeLocations;
            }
        }

        public IEnumerable<string> MapModes
        {
            get
            {
                // The MapMode getter maps these entries by position: index 1 gives aerial without
                // labels and index 2 gives road. Reordering or renaming them changes the style
                // shown.
                string[] modes = { "Aerial With Lables", "Aerial", "Road" };

                return modes;
            }
        }

        public string SelectedMapMode
        {
            get
            {
                if (string.IsNullOrEmpty(this._selectedMapMode))
                    this._selectedMapMode = MapModes.ElementAtOrDefault(0);

                return this._selectedMapMode;
            }
            set
            {
                this._selectedMapMode = value;
                this.RaisePropertyChanged("SelectedMapMode");
                // MapMode is derived from this selection, so bindings to it must be told it
                // changed too.
                this.RaisePropertyChanged("MapMode");

            }
        }

        public Earthquake SelectedQuake
        {
            get
            {
                return this._selectedQuake;
            }
            set
            {
                this._selectedQuake = value;
                this.RaisePropertyChanged("SelectedQuake");
                // The popup's open state is derived from the selection.
                this.RaisePropertyChanged("IsQuakeDetailPopupOpen");
            }
        }

        public bool IsQuakeDetailPopupOpen
        {
            get
            {
                return this._selectedQuake != null;
            }
        }

        #endregion

        #region Constructors

        [ImportingConstructor]
        public MapViewModel(IEventAggregator eventAggregator)
        {
            this._eventAggregator = eventAggregator;

            this._pinMouseOverCommand = new DelegateCommand<object>(this.PinMouseOver, this.CanPinMouseOver);
            this._mapNavigationCommand = new DelegateCommand<string>(this.MapNavigation, this.CanMapNavigation);

            this._earthquakeLocations = new ObservableCollection<Earthquake>();
            // The centre used when none is set, and the target of any unrecognised navigation
            // command.
            this._defaultLocation = (Location)this._locationConverter.ConvertFrom("51.474007, -0.10986");
                        
            //Get the earthquake locations
            this.SetEarthquakeLocations();

            // Only the payload "Refresh" triggers a reload. Other payloads are ignored.
            this._eventAggregator.GetEvent<RefreshEvent>().Subscribe((name) =>
           {
               if (name == "Refresh")
               {
                   this.SetEarthquakeLocations();
               }
           });
        }
        #endregion

        #region Methods

        /// <summary>
        /// Publishes a loading status, then fetches quakes on a background task. Existing pins are
        /// never removed; a reload only adds quakes not already in the collection.
        /// </summary>
        private void SetEarthquakeLocations()
        {
            this._eventAggregator.GetEvent<StatusUpdatedEvent>().Publish("Updating Quake locations...");

            //Now get the quakes asynchrnously
            var getQuakes = Task.Factory.StartNew(() =>
            {
                var mapModel = new MapModel(new USGSRepository());

                // This runs off the UI thread. Each add is queued to the dispatcher because the
                // bound ObservableCollection must be changed on the UI thread.
                mapModel.GetEarthquakeData().ForEach(quake =>
                {
                    //Check the collection does not ready contain the quake
                    if (!this.EarthquakeLocations.Contains(quake))
                    {
                        //call the dispatcher to add the new record to the ObservableCollection. 
                        Application.Current.Dispatcher.BeginInvoke((Action<object>)delegate(object q)
                        {
                            this.EarthquakeLocations.Add((Earthquake)q);

                        }, quake);
                    }
                });

            });

            //Handle the error or completed event
            getQuakes.ContinueWith(task =>
            {
                // The status ends as "Idle..." unless the task threw. A failed download inside
                // FindAll returns an empty list, so it still ends as idle.
                string displayMessage = (task.IsFaulted) ? "Error getting quake events" : "Idle...";

                //publish the status
                this._eventAggregator.GetEvent<StatusUpdatedEvent>().Publish(displayMessage);

            });

        }

        private void PinMouseOver(object quake)
        {
            // Anything that is not an Earthquake, including null, clears the selection and so
            // closes the detail popup.
            if (quake is Earthquake)
            {
                this.SelectedQuake = (Earthquake)quake;
            }
            else
            {
                this.SelectedQuake = null;
            }

        }
        private bool CanPinMouseOver(object quake)
        {
            return true;
        }

        private void MapNavigation(string navigation)
        {
            
            Location newLocation = new Location() { Longitude = this._location.Longitude, Latitude = this._location.Latitude };

            // Direction names are matched ignoring case. Each step moves the centre by 10 degrees,
            // e.g. "left" from longitude -0.1 gives -10.1.
            switch (navigation.ToUpper())
            {
                case "RIGHT":
                    newLocation.Longitude += 10;
                    break;
                case "LEFT":
                    newLocation.Longitude -= 10;
                    break;
                case "UP":
                    newLocation.Latitude += 10;
                    break;
                case "DOWN":
                    newLocation.Latitude -= 10;
                    break;

                // Any other string recentres the map on the default location.
                default:
                    newLocation.Latitude = this._defaultLocation.Latitude;
                    newLocation.Longitude = this._defaultLocation.Longitude;
                    break;
            }

            this.MapCentreLocation = newLocation;
        }
        private bool CanMapNavigation(string navigation)
        {
            return true;
        }

        #endregion

        #region Public Properties

        public MapMode MapMode
        {
            get
            {
                string selection = this.SelectedMapMode;

                //default implicit selection as aerial mode with labels
                MapMode mode;

                // Any selection other than entries 1 and 2, including null, gives aerial with
                // labels.
                if (string.Compare(selection, this.MapModes.ElementAtOrDefault(1)) == 0)
                    mode = new AerialMode(false);
                else if (string.Compare(selection, this.MapModes.ElementAtOrDefault(2)) == 0)
                    mode = new RoadMode();
                else
                    mode = new AerialMode(true);


                return mode;
            }
        }

        #endregion
    }
}
