using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;

namespace WoTTweakerPlus
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App
    {
        private const string ResourcePrefix = "WoTTweakerPlus.Resources.";

        /// <summary>
        /// The folder under res_mods that paths.xml names, or "" when that folder does not exist;
        /// read once at start.
        /// </summary>
        public static readonly string fullVersion = ModelBuilder.Utils.gameVersion(Folder.CurrentFolder);

        public static string VersionFolder()
        {
            return fullVersion;
        }

        /// <summary>
        /// One entry for each file embedded under Resources\&lt;section&gt;. Manifest names join
        /// folders with dots, so the last two parts are taken as the file name and extension:
        /// "WoTTweakerPlus.Resources.TreeWind.a.b.xml" gives Folders {"a"} and Name "b.xml".
        /// </summary>
        public static IEnumerable<ResourceEntry> GetResourcesUnder(string section)
        {
            Assembly assembly = Assembly.GetExecutingAssembly();
            foreach (string name in assembly.GetManifestResourceNames().Where(n => n.StartsWith(ResourcePrefix + section + ".")))
            {
                string[] parts = name.Substring(ResourcePrefix.Length + section.Length + 1).Split('.');
                using (Stream stream = assembly.GetManifestResourceStream(name))
                {
                    yield return new ResourceEntry
                    {
                        PathAbsolute = name,
                        Name = string.Join(".", parts.Skip(parts.Length - 2)),
                        Folders = parts.Take(parts.Length - 2).ToArray(),
                        Size = stream.Length
                    };
                }
            }
        }

        /// <summary>
        /// Writes the embedded resource to path, creating its folder. With keepExisting, a file
        /// already at path is left as it is.
        /// </summary>
        public static void ExtractResource(string path, string resourceName, bool keepExisting)
        {
            if (keepExisting && File.Exists(path))
            {
                return;
            }
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            using (Stream stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName))
            using (FileStream file = File.Create(path))
            {
                stream.CopyTo(file);
            }
        }
    }
}
