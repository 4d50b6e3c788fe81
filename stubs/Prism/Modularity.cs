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
