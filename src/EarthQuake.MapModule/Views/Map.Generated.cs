/*
 * Loads the map view's markup and keeps references to its named elements. InitializeComponent
 * passes the relative component URI of views/map.xaml to Application.LoadComponent. During that
 * load, WPF calls Connect through IComponentConnector for each named element, with a connection
 * id, and Connect stores the element through its matching property. A _contentLoaded flag makes a
 * later InitializeComponent call return at once. The properties then give the rest of the class
 * the map control, the zoom slider, a path, two grids of controls, and the view itself as
 * WorldMapView.
 */
namespace EarthQuake.MapModule.Views {
    
    /// <summary>
    /// Interaction logic for Map.xaml
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
    public partial class MapView : global::System.Windows.Controls.UserControl, global::System.Windows.Markup.IComponentConnector {
        
        #pragma warning disable 1591
        
        /// <summary>
        /// Each field below holds one named element. Connect fills it through the property named in
        /// its attribute, not by writing the field directly.
        /// </summary>
        [global::System.Runtime.CompilerServices.AccessedThroughPropertyAttribute("WorldMapView")]
        private global::EarthQuake.MapModule.Views.MapView _WorldMapView;
        
        [global::System.Runtime.CompilerServices.AccessedThroughPropertyAttribute("Path")]
        private global::System.Windows.Shapes.Path _Path;
        
        [global::System.Runtime.CompilerServices.AccessedThroughPropertyAttribute("WorldMap")]
        private global::Microsoft.Maps.MapControl.WPF.Map _WorldMap;
        
        [global::System.Runtime.CompilerServices.AccessedThroughPropertyAttribute("LeftControls")]
        private global::System.Windows.Controls.Grid _LeftControls;
        
        [global::System.Runtime.CompilerServices.AccessedThroughPropertyAttribute("Zoom")]
        private global::System.Windows.Controls.Slider _Zoom;
        
        [global::System.Runtime.CompilerServices.AccessedThroughPropertyAttribute("BottomControls")]
        private global::System.Windows.Controls.Grid _BottomControls;
        
        /// <summary>
        /// Set before the markup is loaded, so a second InitializeComponent call returns without
        /// loading it again. Connect also sets it when handed an id it has no field for.
        /// </summary>
        private bool _contentLoaded;
        
        #pragma warning restore 1591

        /// <summary>
        /// Receives the element with connection id 1, whose type is this same view class.
        /// </summary>
        internal virtual global::EarthQuake.MapModule.Views.MapView WorldMapView {
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes", Justification="Need to extend from UserControl")]
            get {
                return this._WorldMapView;
            }
            // Synchronized makes each setter lock on this instance, so two assignments cannot run
            // at once. The getters take no lock.
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                this._WorldMapView = value;
            }
        }
        
        internal virtual global::System.Windows.Shapes.Path Path {
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes", Justification="Need to extend from UserControl")]
            get {
                return this._Path;
            }
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                this._Path = value;
            }
        }
        
        /// <summary>
        /// Holds the map control, which arrives with connection id 3.
        /// </summary>
        internal virtual global::Microsoft.Maps.MapControl.WPF.Map WorldMap {
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes", Justification="Need to extend from UserControl")]
            get {
                return this._WorldMap;
            }
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                this._WorldMap = value;
            }
        }
        
        internal virtual global::System.Windows.Controls.Grid LeftControls {
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes", Justification="Need to extend from UserControl")]
            get {
                return this._LeftControls;
            }
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                this._LeftControls = value;
            }
        }
        
        /// <summary>
        /// Holds the zoom slider, which arrives with connection id 5.
        /// </summary>
        internal virtual global::System.Windows.Controls.Slider Zoom {
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes", Justification="Need to extend from UserControl")]
            get {
                return this._Zoom;
            }
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                this._Zoom = value;
            }
        }
        
        internal virtual global::System.Windows.Controls.Grid BottomControls {
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes", Justification="Need to extend from UserControl")]
            get {
                return this._BottomControls;
            }
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                this._BottomControls = value;
            }
        }
        
        /// <summary>
        /// LoadComponent parses the markup into this instance and calls back into Connect for each
        /// named element. So all six properties are only set once this call returns, and they stay
        /// null before it.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public void InitializeComponent() {
            if (this._contentLoaded) {
                return;
            }
            this._contentLoaded = true;
            global::System.Uri resourceLocater = new System.Uri("/EarthQuake.MapModule;component/views/map.xaml", System.UriKind.Relative);
            
            #line 1 "..\..\..\Views\Map.xaml"
            global::System.Windows.Application.LoadComponent(this, resourceLocater);
            
            #line default
            #line hidden
        }
        
        /// <summary>
        /// Each id selects one field, and the target is cast to that field's type. For example, id
        /// 3 is cast to Map and stored in WorldMap. A target of the wrong type makes the cast throw
        /// InvalidCastException.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        public void Connect(int connectionId, object target) {
            if ((connectionId == 1)) {
                this.WorldMapView = ((EarthQuake.MapModule.Views.MapView)(target));
                return;
            }
            if ((connectionId == 2)) {
                this.Path = ((System.Windows.Shapes.Path)(target));
                return;
            }
            if ((connectionId == 3)) {
                this.WorldMap = ((Microsoft.Maps.MapControl.WPF.Map)(target));
                return;
            }
            if ((connectionId == 4)) {
                this.LeftControls = ((System.Windows.Controls.Grid)(target));
                return;
            }
            if ((connectionId == 5)) {
                this.Zoom = ((System.Windows.Controls.Slider)(target));
                return;
            }
            if ((connectionId == 6)) {
                this.BottomControls = ((System.Windows.Controls.Grid)(target));
                return;
            }
            // An id outside 1 to 6 stores nothing and only marks the content as loaded.
            this._contentLoaded = true;
        }
    }
}
