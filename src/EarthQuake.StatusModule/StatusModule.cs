namespace EarthQuake.StatusModule
{
    using System.ComponentModel.Composition;

    using Microsoft.Practices.Prism.Modularity;
    using Microsoft.Practices.Prism.Regions;

    using Microsoft.Practices.Prism.MefExtensions.Modularity;

    using EarthQuake.StatusModule.Views;

    /// <summary>
    /// Loaded as soon as it is available: shows the status bar in the shell's "StatusRegion".
    /// </summary>
    [ModuleExport(typeof(StatusModule), InitializationMode = InitializationMode.WhenAvailable)]
    public class StatusModule : IModule
    {
        [Import]
        private IRegionManager _regionManager;

        public void Initialize()
        {
            _regionManager.RegisterViewWithRegion("StatusRegion", typeof(StatusView));
        }
    }
}
