// Stand-in for Prism 4's modules (Microsoft.Practices.Prism.Modularity and .MefExtensions.Modularity):
// a module is exported as IModule, with its type and initialization mode as export metadata.
namespace Microsoft.Practices.Prism.Modularity
{
    public interface IModule
    {
        void Initialize();
    }

    public enum InitializationMode
    {
        WhenAvailable,
        OnDemand
    }
}

namespace Microsoft.Practices.Prism.MefExtensions.Modularity
{
    using System;
    using System.ComponentModel.Composition;

    using Microsoft.Practices.Prism.Modularity;

    [MetadataAttribute]
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    public class ModuleExportAttribute : ExportAttribute
    {
        public ModuleExportAttribute(Type moduleType)
            : base(typeof(IModule))
        {
            ModuleType = moduleType;
        }

        public Type ModuleType { get; private set; }

        public InitializationMode InitializationMode { get; set; }
    }
}

namespace Microsoft.Practices.Prism.Modularity
{
    using System;
    using System.Collections.Generic;
    using System.Collections.Specialized;
    using System.Configuration;
    using System.Linq;

    public interface IModuleCatalog
    {
        /// <summary>The types of the modules to initialise, in their order.</summary>
        IEnumerable<Type> Modules { get; }
    }

    /// <summary>
    /// Lists the modules of the "modules" section of the application's configuration file: each entry's
    /// value is a module's type name with its assembly ("Namespace.Module, Assembly").
    /// </summary>
    public class ConfigurationModuleCatalog : IModuleCatalog
    {
        public IEnumerable<Type> Modules
        {
            get
            {
                var section = (NameValueCollection)ConfigurationManager.GetSection("modules");
                if (section == null)
                    return Enumerable.Empty<Type>();
                return section.AllKeys.Select(name => Type.GetType(section[name], true)).ToList();
            }
        }
    }
}
