// Stand-in for Prism 4's MefBootstrapper (Microsoft.Practices.Prism.MefExtensions): composes the
// application's catalog, creates the shell and initialises the listed modules.
namespace Microsoft.Practices.Prism.MefExtensions
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.Composition;
    using System.ComponentModel.Composition.Hosting;
    using System.Linq;
    using System.Windows;

    using Microsoft.Practices.Prism.Events;
    using Microsoft.Practices.Prism.Modularity;
    using Microsoft.Practices.Prism.Regions;

    public abstract class MefBootstrapper
    {
        protected AggregateCatalog AggregateCatalog { get; set; }

        protected CompositionContainer Container { get; set; }

        protected IModuleCatalog ModuleCatalog { get; set; }

        protected DependencyObject Shell { get; set; }

        public void Run()
        {
            AggregateCatalog = new AggregateCatalog();
            ConfigureAggregateCatalog();
            ModuleCatalog = CreateModuleCatalog();
            Container = new CompositionContainer(AggregateCatalog);
            ConfigureContainer();
            ConfigureRegionAdapterMappings();
            ConfigureDefaultRegionBehaviors();

            Shell = CreateShell();
            if (Shell != null)
            {
                RegionManager.SetRegionManager(Shell, Container.GetExportedValue<IRegionManager>());
                InitializeShell();
            }

            InitializeModules();
        }

        protected abstract DependencyObject CreateShell();

        protected virtual void InitializeShell()
        {
        }

        protected virtual void ConfigureAggregateCatalog()
        {
        }

        protected virtual IModuleCatalog CreateModuleCatalog()
        {
            // Prism's Bootstrapper gives an empty ModuleCatalog here, while this stub reads the
            // configuration file's modules section.
            return new ConfigurationModuleCatalog();
        }

        /// <summary>Puts the event aggregator, the region manager and the module catalog in the container.</summary>
        protected virtual void ConfigureContainer()
        {
            Container.ComposeExportedValue<IEventAggregator>(new EventAggregator());
            Container.ComposeExportedValue<IRegionManager>(
                new RegionManager(viewType => Container.GetExports(viewType, null, null).Single().Value));
            Container.ComposeExportedValue<IModuleCatalog>(ModuleCatalog);
        }

        protected virtual RegionAdapterMappings ConfigureRegionAdapterMappings()
        {
            // Prism maps region adapters for Selector, ItemsControl and ContentControl here, but
            // this stub maps none, and Run drops the result.
            return new RegionAdapterMappings();
        }

        /// <summary>The regions here have no behaviours to configure, so there is no factory.</summary>
        protected virtual IRegionBehaviorFactory ConfigureDefaultRegionBehaviors()
        {
            // Prism returns a factory that holds its default region behaviours, where this stub
            // gives null.
            return null;
        }

        /// <summary>Initialises, in the catalog's order, each listed module exported to be loaded when available.</summary>
        private void InitializeModules()
        {
            var modules = Container.GetExports<IModule, IDictionary<string, object>>().ToList();
            foreach (var moduleType in ModuleCatalog.Modules)
            {
                foreach (var module in modules.Where(m => (Type)m.Metadata["ModuleType"] == moduleType
                    && (InitializationMode)m.Metadata["InitializationMode"] == InitializationMode.WhenAvailable))
                    module.Value.Initialize();
            }
        }
    }
}
