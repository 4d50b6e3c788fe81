namespace EarthQuake.ToolBarModule
{
    using System.ComponentModel.Composition;

    using Microsoft.Practices.Prism.Modularity;
    using Microsoft.Practices.Prism.Regions;

    using Microsoft.Practices.Prism.MefExtensions.Modularity;

    using EarthQuake.ToolBarModule.Views;

    /// <summary>
    /// Loaded as soon as it is available: shows the tool bar in the shell's "ToolBarRegion".
    /// </summary>
    [ModuleExport(typeof(ToolBarModule), InitializationMode = InitializationMode.WhenAvailable)]
    public class ToolBarModule : IModule
    {
        [Import]
        private IRegionManager _regionManager;

        public void Initialize()
        {
            _regionManager.RegisterViewWithRegion("ToolBarRegion", typeof(ToolBarView));
        }
    }
}
