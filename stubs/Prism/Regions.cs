// Stand-in for Prism 4's regions (Microsoft.Practices.Prism.Regions).
namespace Microsoft.Practices.Prism.Regions
{
    using System;

    public interface IRegionManager
    {
        IRegionManager RegisterViewWithRegion(string regionName, Type viewType);
    }
}
