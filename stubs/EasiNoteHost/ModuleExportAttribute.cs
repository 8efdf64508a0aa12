// Stands in for the module export attribute of the host's module library (not served on NuGet):
// a MEF export that names the module's type.
using System;
using System.ComponentModel.Composition;

namespace Microsoft.Practices.Prism.MefExtensions.Modularity
{
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    public class ModuleExportAttribute : ExportAttribute
    {
        public ModuleExportAttribute(Type moduleType)
        {
            ModuleType = moduleType;
        }

        public Type ModuleType { get; }
    }
}
