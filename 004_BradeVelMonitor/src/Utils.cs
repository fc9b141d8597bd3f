/*
 * Loads a monitor plug-in assembly from a given folder and returns an instance of the first public
 * type in it that implements IMonitorDll. LoadMonitorDll works through a fixed chain: it checks
 * that the file exists, loads the assembly, scans the exported types, creates the chosen type with
 * its parameterless constructor and casts the result to the interface. Each step that fails throws
 * its own exception type (FileNotFoundException, ArgumentException or NotSupportedException), so a
 * caller can tell a missing file from an unusable plug-in.
 */
using System;
using System.IO;
using System.Reflection;

namespace BradeVel.Monitor
{
    public class Utils
    {
        internal const string MONITOR_DLL_FILENAME = "Monitor.dll";
        internal const string MONITOR_DLL_NAME_SPACE = "Designer.Monitor.";
        internal const string MONITOR_DLL_CLASS = "MonitorDll";

        /// <summary>
        /// Loads Monitor.dll from the folder and creates the first exported type implementing
        /// IMonitorDll. That type needs a public parameterless constructor.
        /// </summary>
        public static BradeVel.Monitor.Interface.IMonitorDll LoadMonitorDll(string directoryPath)
        {
            string path = Path.Combine(directoryPath, MONITOR_DLL_FILENAME);

            if (File.Exists(path) == false)
            {
                throw new System.IO.FileNotFoundException(string.Format("Monitor.dll is not found. path='{0}'", path), path);
            }

            Assembly dll = System.Reflection.Assembly.LoadFrom(path);

            if (dll == null)
            {
                throw new System.ArgumentException(string.Format("An appointed file is not assembly DLL. path='{0}'", path));
            }

            Type classType = null;
            // GetExportedTypes returns only public types visible outside the assembly, so an
            // internal class implementing the interface is never found and the method ends in the
            // NotSupportedException below.
            Type[] types  = dll.GetExportedTypes();

            foreach (Type item in types)
            {
                // Matches the interface by simple name only, so a same-named interface from
                // another assembly also matches. The as-cast below then rejects that type.
                if (null != item.GetInterface(typeof(BradeVel.Monitor.Interface.IMonitorDll).Name, false))
                {
                    classType = item;
                    // The scan stops at the first match in the order GetExportedTypes returns. If
                    // the plug-in exports more than one implementing type, any later ones are
                    // ignored.
                    break;
                }
            }

            if (classType == null)
            {
                throw new System.NotSupportedException(string.Format("Monitor.dll exports no type implementing IMonitorDll. path='{0}'", path));
            }

            // CreateInstance throws MissingMethodException when the type has no public
            // parameterless constructor. An exception raised inside that constructor reaches the
            // caller wrapped in a TargetInvocationException.
            object obj = System.Activator.CreateInstance(classType);

            if (obj == null)
            {
                throw new System.NotSupportedException(string.Format("Activator.CreateInstance failed. type={0}", classType.FullName));
            }

            BradeVel.Monitor.Interface.IMonitorDll monitor = obj as BradeVel.Monitor.Interface.IMonitorDll;

            if (monitor == null)
            {
                throw new System.NotSupportedException(string.Format("MonitorDll do not implement IMonitorDll. type={0}", classType.FullName));
            }

            return monitor;
        }
    }
}
