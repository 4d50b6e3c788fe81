/*
 * A Prism module, exported through MEF and initialized as soon as it is available, that registers
 * the map view with the region named MapRegion when Prism calls Initialize.
 */
namespace EarthQuake.MapModule
{
    using System.ComponentModel.Composition;

    using Microsoft.Practices.Prism.Modularity;
    using Microsoft.Practices.Prism.Regions;

    using Microsoft.Practices.Prism.MefExtensions.Modularity;

    using EarthQuake.MapModule.Views;

    [ModuleExport(typeof(MapModule), InitializationMode = InitializationMode.WhenAvailable)]
    public class MapModule : IModule
    {
        [Import]
        private IRegionManager _regionManager;

        public MapModule() { }

        public void Initialize()
        {
            // MEF sets the region manager field after construction, so it can be used here but not
            // in the constructor.
            _regionManager.RegisterViewWithRegion("MapRegion", typeof(MapView));
        }
    }
}
