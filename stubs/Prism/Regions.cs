// Stand-in for Prism 4's regions (Microsoft.Practices.Prism.Regions): a region is a ContentControl named
// in XAML with RegionManager.RegionName; the view registered for that name fills it, whether the region
// appears before or after the registration.
namespace Microsoft.Practices.Prism.Regions
{
    using System;
    using System.Collections.Generic;
    using System.Windows;
    using System.Windows.Controls;

    public interface IRegionManager
    {
        IRegionManager RegisterViewWithRegion(string regionName, Type viewType);
    }

    public class RegionManager : IRegionManager
    {
        public static readonly DependencyProperty RegionNameProperty = DependencyProperty.RegisterAttached(
            "RegionName", typeof(string), typeof(RegionManager), new PropertyMetadata(OnRegionNameChanged));

        /// <summary>The shell's region manager, inherited by every element in the shell.</summary>
        public static readonly DependencyProperty RegionManagerProperty = DependencyProperty.RegisterAttached(
            "RegionManager", typeof(IRegionManager), typeof(RegionManager),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.Inherits));

        private readonly Func<Type, object> _createView;
        private readonly Dictionary<string, ContentControl> _regions = new Dictionary<string, ContentControl>();
        private readonly Dictionary<string, Type> _viewTypes = new Dictionary<string, Type>();

        /// <param name="createView">Creates a view of the given type (the container's export).</param>
        public RegionManager(Func<Type, object> createView)
        {
            _createView = createView;
        }

        public static string GetRegionName(DependencyObject element)
        {
            return (string)element.GetValue(RegionNameProperty);
        }

        public static void SetRegionName(DependencyObject element, string value)
        {
            element.SetValue(RegionNameProperty, value);
        }

        public static IRegionManager GetRegionManager(DependencyObject element)
        {
            return (IRegionManager)element.GetValue(RegionManagerProperty);
        }

        public static void SetRegionManager(DependencyObject element, IRegionManager value)
        {
            element.SetValue(RegionManagerProperty, value);
        }

        public IRegionManager RegisterViewWithRegion(string regionName, Type viewType)
        {
            _viewTypes[regionName] = viewType;
            ShowView(regionName);
            return this;
        }

        private static void OnRegionNameChanged(DependencyObject element, DependencyPropertyChangedEventArgs e)
        {
            var region = element as ContentControl;
            if (region == null)
                return;

            // The region manager reaches the region once the region is loaded in the shell's tree.
            region.Loaded += (sender, args) =>
            {
                var regionManager = GetRegionManager(region) as RegionManager;
                if (regionManager == null)
                    return;
                regionManager._regions[(string)e.NewValue] = region;
                regionManager.ShowView((string)e.NewValue);
            };
        }

        private void ShowView(string regionName)
        {
            ContentControl region;
            Type viewType;
            if (_regions.TryGetValue(regionName, out region) && _viewTypes.TryGetValue(regionName, out viewType)
                && region.Content == null)
                region.Content = _createView(viewType);
        }
    }

    /// <summary>What ConfigureRegionAdapterMappings hands back; the regions here need no adapters.</summary>
    public class RegionAdapterMappings
    {
    }

    /// <summary>What ConfigureDefaultRegionBehaviors hands back; the regions here need no behaviours.</summary>
    public interface IRegionBehaviorFactory
    {
    }
}
