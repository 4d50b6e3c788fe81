/*
 * View model behind the map view. It holds the map centre, zoom, display mode and the bound
 * collection of earthquakes, and it exposes commands for pin hover and map panning. The
 * constructor starts an asynchronous load of quakes from the USGS repository, and a RefreshEvent
 * with the payload "Refresh" starts another. Status text goes out on StatusUpdatedEvent before and
 * after each load. Setting the map centre publishes a LocationUpdatedEvent. Hovering a pin sets
 * SelectedQuake, which also decides whether the detail popup is open.
 */
namespace EarthQuake.MapModule.ViewModels
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel.Composition;
    using System.Linq;
    using System.Windows;

    using Microsoft.Practices.Prism.Events;
    using Microsoft.Practices.Prism.Commands;
    using Microsoft.Practices.Prism.ViewModel;

    using Microsoft.Maps.MapControl.WPF;
    using Microsoft.Maps.MapControl.WPF.Design;

    using EarthQuake.Infrastructure;
    using EarthQuake.Infrastructure.Events.Composite;
    using EarthQuake.Shared;
    
    /// <summary>
    /// The shared creation policy means every MEF import receives the same instance, so all
    /// importers see one quake collection and one map centre.
    /// </summary>
    [PartCreationPolicy(CreationPolicy.Shared)]
    [Export(typeof(MapViewModel))]
    public class MapViewModel : ViewModelBase
    {
        #region Instance Variables

        private readonly IEventAggregator _eventAggregator;
        
        /// <summary>
        /// Parses the comma-separated latitude and longitude text used for the default centre in
        /// the constructor.
        /// </summary>
        private readonly LocationConverter _locationConverter;
        
        /// <summary>
        /// Current map centre. It stays null until MapCentreLocation is set or read; on a read, the
        /// getter fills it from _defaultLocation.
        /// </summary>
        private Location _location;
        private Location _defaultLocation;

        private MapMode _mapMode;
        private string _selectedMapMode;
        private readonly Dictionary<string, MapMode> _mapModes;

        /// <summary>
        /// Loads only add quakes for which Contains is false, and nothing here removes entries, so
        /// a refresh keeps the quakes already shown.
        /// </summary>
        private ObservableCollection<Earthquake> _earthquakeLocations;
        private Earthquake _selectedQuake;

        private double _zoomLevel;

        private string _quakeText;
        private string _quakePosition;
        private DelegateCommand<object> _pinMouseOverCommand;
        private DelegateCommand<string> _mapNavigationCommand;
        #endregion

        #region Properties

        #region Commands

        public DelegateCommand<object> PinMouseOverCommand
        {
            get { return _pinMouseOverCommand; }
        }

        public DelegateCommand<string> MapNavigationCommand 
        {
            get { return _mapNavigationCommand; }
        }

        #endregion

        #region Map Properties

        public Location MapCentreLocation
        {
            get 
            { 
                // Falls back to the default centre, so a binding that reads before any navigation
                // gets a location instead of null.
                if(_location == null)
                    _location = _defaultLocation;

                return _location;              
            }
            set 
            { 
                // The value must not be null, because its coordinates are read to build the
                // published event.
                _location = value;

                //publish event that the map has been updated
                _eventAggregator.GetEvent<LocationUpdatedEvent>().Publish(new MapLocation() { Latitude = value.Latitude, Longitude = value.Longitude });

                RaisePropertyChanged("MapCentreLocation");
            }
        }

        public double ZoomLevel
        {
            get 
            {
                // Any zoom below 1, including the initial 0, is reset to 5. The value is then
                // rounded up, so a stored 3.2 reads back as 4.
                if (_zoomLevel < 1)
                    _zoomLevel = 5;

                return Math.Ceiling(_zoomLevel);
            }
            set 
            {
                _zoomLevel = value;
                RaisePropertyChanged("ZoomLevel");
            }
        }

        public ObservableCollection<Earthquake> EarthquakeLocations
        {
            get { return _earthquakeLocations; }
        }

        public IEnumerable<string> MapModes
        {
            // The order matters: MapMode compares against entries 1 and 2, so reordering these
            // strings changes which mode each name selects.
            get { return new[] { "Aerial With Lables", "Aerial", "Road" }; }
        }

        public string SelectedMapMode
        {
            get 
            {
                // Defaults to the first entry, so the initial mode is aerial with labels.
                if (string.IsNullOrEmpty(_selectedMapMode))
                    _selectedMapMode = MapModes.ElementAtOrDefault(0);

                return _selectedMapMode; 
            }
            set 
            {
                _selectedMapMode = value;
                RaisePropertyChanged("SelectedMapMode");
                // MapMode is computed from this value, so its change is also announced here so the
                // bound map switches modes.
                RaisePropertyChanged("MapMode");
            }
        }

        #endregion

        #region Earthquake Location Properties

        public Earthquake SelectedQuake
        {
            get { return _selectedQuake; }
            set 
            { 
                _selectedQuake = value;
                RaisePropertyChanged("SelectedQuake");
                // IsQuakeDetailPopupOpen is derived from the selection, so it is announced
                // together with it.
                RaisePropertyChanged("IsQuakeDetailPopupOpen");
            }
        }

        public bool IsQuakeDetailPopupOpen
        {
            get { return _selectedQuake != null; }
        }

        #endregion

        public MapMode MapMode
        {
            get 
            {
                MapMode mode;
                var selectedMode = SelectedMapMode;


                // Entry 1 gives aerial without labels and entry 2 gives road. Anything else,
                // including the default first entry, gives aerial with labels. A new mode object
                // is built on every read.
                if (selectedMode == MapModes.ElementAtOrDefault(1))
                    mode = new AerialMode(false);
                else if (selectedMode == MapModes.ElementAtOrDefault(2))
                    mode = new RoadMode();
                else
                    mode = new AerialMode(true);

                return mode;
            }
        }
        
        #endregion Properties

        #region Constructor

        [ImportingConstructor]
        public MapViewModel(IEventAggregator eventAggregator)
        {
            _locationConverter = new LocationConverter();
            _mapModes = new Dictionary<string, MapMode>();

            // Both commands can always execute, since their CanExecute delegates return true.
            _pinMouseOverCommand = new DelegateCommand<object>(p => PinMouseOver(p), p => CanPinMouseOver());
            _mapNavigationCommand = new DelegateCommand<string>(cmd => MapNavigate(cmd), cmd => CanMapNavigate());

            _eventAggregator = eventAggregator;
            _earthquakeLocations = new ObservableCollection<Earthquake>();

            // The text is parsed as latitude followed by longitude.
            _defaultLocation = (Location)_locationConverter.ConvertFrom("51.474007, -0.10986");
            //Get the earthquake locations
            SetEarthquakeLocations();

            _eventAggregator.GetEvent<RefreshEvent>().Subscribe(s => Refresh(s));
        }


        private void SetEarthquakeLocations()
        {
            // Published before the load starts; the continuation below replaces it once the task
            // finishes.
            _eventAggregator.GetEvent<StatusUpdatedEvent>().Publish("Updating Quake locations...");

            //Now get the quakes asynchrnously
            System.Threading.Tasks.Task.Factory.StartNew(() => FindEarthquakes()).ContinueWith(t =>
                {
                    var statusMsg = "Idle...";
                    // USGSRepository turns its own errors into an empty list, so a failed download
                    // still reports Idle. Only an exception thrown by FindEarthquakes itself marks
                    // the task faulted.
                    if (t.IsFaulted)
                        statusMsg = "Error getting quake events";
                    _eventAggregator.GetEvent<StatusUpdatedEvent>().Publish(statusMsg);                           
                });
        }
        #endregion

        #region Command Methods

        private void PinMouseOver(object p)
        {
            // Any parameter that is not an Earthquake, including null, clears the selection and so
            // closes the popup.
            if (p is Earthquake)
                SelectedQuake = (Earthquake)p;
            else
                SelectedQuake = null;
        }
        private static bool CanPinMouseOver()
        {
            return true;
        }

        private void MapNavigate(string direction)
        {
            // The current centre is copied into a new Location, which is then shifted and assigned
            // back through the property.
            Location loc = new Location();
            loc.Longitude = _location.Longitude;
            loc.Latitude = _location.Latitude;

            // Direction is matched without regard to case, and each step moves the centre by 10
            // degrees. For example, from longitude 20, LEFT gives 10 and RIGHT gives 30. Any other
            // text resets the centre to the default location.
            switch(direction.ToUpper())
            {
                case "RIGHT":
                    loc.Longitude += 10.0;                
                    break;
                case "LEFT":                
                    loc.Longitude -= 10.0;                
                    break;
                case "UP":                
                    loc.Latitude += 10.0;                
                    break;
                case "DOWN":                
                    loc.Latitude -= 10.0;                
                    break;
                default:
                    loc.Latitude = _defaultLocation.Latitude;
                    loc.Longitude = _defaultLocation.Longitude;
                    break;
            }

            // Assigning through the property rather than the field publishes LocationUpdatedEvent
            // and refreshes the binding.
            MapCentreLocation = loc;
        }
        private static bool CanMapNavigate()
        {
            return true;
        }

        #endregion

        #region Event Handlers

        /// <summary>
        /// Refreshes page data.
        /// </summary>
        private void Refresh(string param)
        {
            // Only the exact payload "Refresh" triggers a reload; other payloads on this event are
            // ignored.
            if (param == "Refresh")                
                SetEarthquakeLocations();
        }

        #endregion

        private void FindEarthquakes()
        {
            // A new repository and model are built on each load, so every refresh performs a fresh
            // download.
            var mapData = new MapModel(new USGSRepository());

            // This runs off the UI thread. Each add, with its check, is queued to the dispatcher
            // because the bound ObservableCollection must be read and changed on the UI thread.
            mapData.GetEarthquakeData().ForEach(quake =>
            {
                //call the dispatcher to add the new record to the ObservableCollection. 
                Application.Current.Dispatcher.BeginInvoke(new Action<object>(q =>
                {
                    //Check the collection does not ready contain the quake
                    if (!EarthquakeLocations.Contains((Earthquake)q))
                        EarthquakeLocations.Add((Earthquake)q);
                }), quake);
            });
        }
    }
}
