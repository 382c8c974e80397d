using System;
using System.Reflection;

namespace DevExpress.Xpo.Metadata.Helpers {
    /// <summary>
    /// Resolves a .NET type by the name of its assembly and the full name of the type.
    /// </summary>
    public abstract class XPTypeActivator {
        public static Type GetType(string assemblyName, string typeName) {
            Assembly assembly = null;
            // The trailing comma makes the match cover the whole simple name, so "System" never
            // matches an assembly named "System.Xml".
            string assemblyPrefix = assemblyName + ",";
            foreach (Assembly ass in AppDomain.CurrentDomain.GetAssemblies()) {
                if (ass.FullName.StartsWith(assemblyPrefix)) {
                    assembly = ass;
                    break;
                }
            }
            // Loading by partial name happens only when no assembly already in the domain matches.
            if (assembly == null) {
                assembly = System.Reflection.Assembly.LoadWithPartialName(assemblyName);
            }
            // Returns null when the assembly cannot be found or loaded.
            if (assembly != null) {
                return assembly.GetType(typeName);
            }
            return null;
        }
    }
}
