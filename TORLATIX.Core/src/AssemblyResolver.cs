using System;
using System.IO;
using System.Reflection;

namespace TORLATIX.Core
{
    /// <summary>
    /// Handler for AppDomain.AssemblyResolve: finds an assembly by its simple name among the loaded
    /// ones or as .dll/.exe beside the program (and beside TORLATIX.Core).
    /// </summary>
    public class AssemblyResolver
    {
        /// <summary>
        /// The assembly for a full or simple name, or null when it is nowhere to be found.
        /// </summary>
        public Assembly AssemblyResolve(string name)
        {
            string simpleName;
            try
            {
                simpleName = new AssemblyName(name).Name;
            }
            catch (Exception)
            {
                simpleName = name.Split(',')[0].Trim();
            }

            foreach (Assembly loaded in AppDomain.CurrentDomain.GetAssemblies())
            {
                if (string.Equals(loaded.GetName().Name, simpleName, StringComparison.OrdinalIgnoreCase)) return loaded;
            }

            string[] folders = { AppDomain.CurrentDomain.BaseDirectory, Path.GetDirectoryName(typeof(AssemblyResolver).Assembly.Location) };
            foreach (string folder in folders)
            {
                if (string.IsNullOrEmpty(folder)) continue;
                foreach (string ext in new[] { ".dll", ".exe" })
                {
                    string file = Path.Combine(folder, simpleName + ext);
                    if (File.Exists(file))
                    {
                        clsLogging.WriteMsg(clsLogging.enmMsgTypes.Debug, clsCore.enmClassTypes.NOT_DEFINED, "AssemblyResolver", "AssemblyResolve", name + " -> " + file);
                        return Assembly.LoadFrom(file);
                    }
                }
            }
            clsLogging.WriteForcedMsg(clsLogging.enmMsgTypes.Warning, clsCore.enmClassTypes.NOT_DEFINED, "AssemblyResolver", "AssemblyResolve", "not found: " + name);
            return null;
        }
    }
}
