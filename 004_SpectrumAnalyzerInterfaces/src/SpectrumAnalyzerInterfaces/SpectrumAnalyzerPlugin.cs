/*
 * Finds spectrum-analyzer plugins by loading each s*.dll file in a directory, by default the
 * folder of the running assembly, and keeping every public, non-abstract class that implements
 * ISpectrumAnalyzer as a file path and full type name. CreateInstance later loads that file and
 * builds the class from those two values.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;

namespace SpectrumAnalyzerInterfaces
{
    class SpectrumAnalyzerPlugin
    {
        public string Location { get; private set; }
        public string ClassPath { get; private set; }

        SpectrumAnalyzerPlugin(string location, string classPath)
        {
            Location = location;
            ClassPath = classPath;
        }
        public override string ToString()
        {
            // Shows only the part after the last dot, e.g. Plugins.FastSweep gives FastSweep.
            return this.ClassPath.Split('.').Last();
        }
        public ISpectrumAnalyzer CreateInstance()
        {
            // Any load or construction failure, or a type that is not an ISpectrumAnalyzer, gives
            // null.
            try
            {
                var dll = Assembly.LoadFrom(Location);
                return dll.CreateInstance(ClassPath) as ISpectrumAnalyzer;
            }
            catch
            {
                return null;
            }
        }

        public static SpectrumAnalyzerPlugin[] Find()
        {
            return Find(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location));
        }
        public static SpectrumAnalyzerPlugin[] Find(string directoryPath)
        {
            var list = new List<SpectrumAnalyzerPlugin>();
            var target = typeof(ISpectrumAnalyzer).FullName;

            // One try covers the whole scan, so the first file that fails ends it; entries found
            // before it are still returned.
            try
            {
                foreach (var filePath in Directory.GetFiles(directoryPath, "s*.dll"))
                {
                    var dll = Assembly.LoadFrom(filePath);
                    var types = dll.GetTypes();
                    foreach (var type in types)
                    {
                        if (type.IsClass && type.IsPublic && type.IsAbstract == false
                            && type.GetInterface(target) != null)
                        {
                            list.Add(new SpectrumAnalyzerPlugin(filePath, type.FullName));
                        }
                    }
                }
            }
            catch { }

            return list.ToArray();
        }
    }
}
