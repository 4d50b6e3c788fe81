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
            _regionManager.RegisterViewWithRegion("MapRegion", typeof(MapView));
        }
    }
}
