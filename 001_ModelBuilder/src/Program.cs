/*
 * Builds per-set copies of tank model files for a skin folder under res_mods, where each set is
 * laid out as set/nation/tank/file. Main records each set's tank names and relative file paths in
 * two static dictionaries. processPackages then reads those dictionaries while it scans game
 * packages in parallel. For each matching model or visual entry, it extracts a copy into every set
 * that lists the tank, and decodeFile turns packed files into indented XML text. The XML is then
 * rewritten so vehicle paths point at the set folder, and a visual file's diffuse textures are
 * repointed only where the set supplies that texture.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Xml;
using Decryptor;

namespace ModelBuilder {
    internal class Program {
        public static string wotPath;
        public static string skinsFolder;
        public static string skinPath;

        public static Decrypt decrypt = new Decrypt();
        public static Dictionary<string, List<string>> textureSetTanks = new Dictionary<string, List<string>>();
        public static Dictionary<string, List<string>> textureSetFiles = new Dictionary<string, List<string>>();
        public static object LOCK = new object();

        private static void Main(string[] args) {
            if (args.Length < 2) {
                Console.WriteLine("ERROR: Not enough parameters.");
                return;
            }
            wotPath = args[0];
            skinsFolder = args[1];
            // gameVersion returns an empty string when the res_mods folder named in paths.xml is
            // missing, so the path then collapses to wotPath/res_mods/skinsFolder.
            skinPath = Path.Combine(wotPath, "res_mods", Utils.gameVersion(wotPath), skinsFolder);
            DirectoryInfo skinsDir = new DirectoryInfo(skinPath);
            if (!skinsDir.Exists) {
                Console.WriteLine("ERROR: No texture sets found at " + skinsDir.FullName);
                return;
            }
            foreach (DirectoryInfo setDir in skinsDir.GetDirectories()) {
                List<string> tanks = new List<string>();
                List<string> files = new List<string>();
                foreach (DirectoryInfo nationDir in setDir.GetDirectories()) {
                    foreach (DirectoryInfo tankDir in nationDir.GetDirectories()) {
                        tanks.Add(tankDir.Name);
                        foreach (FileInfo file in tankDir.GetFiles()) {
                            // Stored as nation/tank/file, the same form ProcessVisualFile gets by
                            // dropping the leading "vehicles/" from a texture path.
                            files.Add(string.Join("/", nationDir.Name, tankDir.Name, file.Name));
                        }
                    }
                }
                // Keys are set folder names, so no duplicates arise here; one tank may appear in
                // several sets and is then extracted once per set.
                textureSetTanks.Add(setDir.Name, tanks);
                textureSetFiles.Add(setDir.Name, files);
            }
            processPackages();
        }

        public static void processPackages() {
            DirectoryInfo packagesDir = new DirectoryInfo(wotPath + "/res/packages/");
            FileInfo[] vehiclePackages = packagesDir.GetFiles("vehicles_level_*.pkg");
            FileInfo[] sharedPackages = packagesDir.GetFiles("shared_content*.pkg");
            // Vehicle-level and shared packages are both searched; any HD package or HD part is
            // skipped.
            foreach (FileInfo package in vehiclePackages.Concat(sharedPackages).Where(pkg => !pkg.Name.EndsWith("_hd.pkg") && !pkg.Name.Contains("_hd-part"))) {
                string packagePath = wotPath + "/res/packages/" + package.Name;
                Console.WriteLine("Processing " + package.Name);
                ZipArchive archive = ZipFile.Open(packagePath, ZipArchiveMode.Read);
                // Keeps only normal-LOD .model and .visual_processed entries under vehicles/,
                // excluding those already in _skin or _skins folders.
                IEnumerable<ZipArchiveEntry> entries = archive.Entries.Where(e =>
                    e.FullName.StartsWith("vehicles/") &&
                    e.FullName.Contains("/normal/lod") &&
                    !e.FullName.Contains("/_skin/") &&
                    !e.FullName.Contains("/_skins/") &&
                    (e.FullName.EndsWith(".model") || e.FullName.EndsWith(".visual_processed")));
                // Entries of one open archive are handled concurrently; only the extraction is
                // serialized under LOCK, while decoding of the extracted copy runs in parallel.
                Parallel.ForEach(entries, entry => {
                    // For "vehicles/nation/tank/normal/lod0/Hull.model" the third segment is the
                    // tank folder name matched against each set.
                    string tankName = entry.FullName.Split('/')[2];
                    foreach (KeyValuePair<string, List<string>> textureSet in textureSetTanks) {
                        if (textureSet.Value.Contains(tankName)) {
                            // Dropping "vehicles" gives
                            // skinPath/set/nation/tank/normal/lod0/Hull.model as the target.
                            string[] relativeParts = entry.FullName.Split('/').Skip(1).ToArray();
                            string targetPath = Path.Combine(new string[] { skinPath, textureSet.Key }.Concat(relativeParts).ToArray());
                            Directory.CreateDirectory(Path.GetDirectoryName(targetPath));
                            lock (LOCK) {
                                entry.ExtractToFile(targetPath, true);
                            }
                            // The prefix "skinsFolder/set" becomes the replacement root for
                            // vehicle paths inside the file.
                            decodeFile(targetPath, skinsFolder + "/" + textureSet.Key);
                        }
                    }
                });
                // Parallel.ForEach returns only after all entries finish, so the archive is
                // disposed after every extraction for this package.
                archive.Dispose();
            }
        }

        /// <summary>
        /// Overwrites the extracted file with text XML only when its first four bytes match the
        /// packed header value; any other file is left as extracted.
        /// </summary>
        public static void decodeFile(string path, string prefix) {
            bool isModelFile = true;
            string fileName = Path.GetFileName(path).ToLower();
            if (path.IndexOf(".visual") == -1 && path.IndexOf(".model") == -1) {
                isModelFile = false;
            }
            if (isModelFile) {
                XmlDocument doc = new XmlDocument();
                FileStream stream = new FileStream(path, FileMode.Open, FileAccess.Read);
                BinaryReader reader = new BinaryReader(stream);
                if (reader.ReadInt32() == 1654738501) {
                    // Skips one byte after the header, then reads the string dictionary that
                    // readElement uses while filling the root node, which is named after the
                    // lower-cased file name.
                    reader.ReadSByte();
                    List<string> dictionary = decrypt.readDictionary(reader);
                    XmlNode root = doc.CreateNode(XmlNodeType.Element, fileName, "");
                    decrypt.readElement(reader, root, doc, dictionary);
                    doc.AppendChild(root);
                    string xml = Utils.FormatXml(doc.OuterXml);
                    if (path.EndsWith(".visual_processed")) {
                        xml = ProcessVisualFile(xml, path, prefix);
                    } else if (path.EndsWith(".model")) {
                        // In a .model file every element text starting with "vehicles/" is
                        // repointed, so ">vehicles/nation/tank/..." becomes
                        // ">prefix/nation/tank/...".
                        xml = xml.Replace(">vehicles/", ">" + prefix + "/");
                    }
                    reader.Close();
                    stream.Close();
                    // The read handles are closed first; reopening with Truncate replaces the
                    // whole file with the new UTF-8 text.
                    stream = new FileStream(path, FileMode.Truncate, FileAccess.Write);
                    byte[] bytes = new UTF8Encoding(true).GetBytes(xml);
                    stream.Write(bytes, 0, bytes.Length);
                    stream.Close();
                    return;
                }
                reader.Close();
                stream.Close();
            }
        }

        /// <summary>
        /// Relies on FormatXml keeping each
        /// "&lt;property&gt;diffuseMap&lt;Texture&gt;path&lt;/Texture&gt;&lt;/property&gt;" on one
        /// line; every split part after the first starts inside one such property.
        /// </summary>
        public static string ProcessVisualFile(string data, string path, string prefix) {
            string[] separator = new string[] { "<property>diffuseMap" };
            string[] parts = data.Split(separator, StringSplitOptions.None);
            string setName = prefix.Substring(prefix.LastIndexOf('/') + 1);
            List<string> setFiles;
            textureSetFiles.TryGetValue(setName, out setFiles);
            string primitivesName;
            for (int i = 1; i < parts.Length; i++) {
                string texture = parts[i].Substring(parts[i].IndexOf("<Texture>"), parts[i].Length - parts[i].IndexOf("<Texture>"));
                // "<Texture>" is 9 characters and the search hits the slash of "</Texture>", so
                // length index-10 yields exactly the path text.
                texture = texture.Substring(9, texture.IndexOf("/Texture></property>") - 10);
                string[] textureParts = texture.Split('/');
                // Only paths with more than three segments (vehicles/nation/tank/file) are
                // considered; dropping the first segment gives the nation/tank/file key used in
                // the set list.
                if (textureParts.Length > 3) {
                    string relativeTexture = string.Join("/", textureParts.Skip(1));
                    if (setFiles.Contains(relativeTexture)) {
                        data = data.Replace("<property>diffuseMap<Texture>vehicles/" + relativeTexture, "<property>diffuseMap<Texture>" + prefix + "/" + relativeTexture);
                    }
                }
            }
            // Backslashes are normalized so the "/"-joined prefix matches;
            // ".../mySkins/Camo/nation/tank/normal/lod0/Hull.visual_processed" with prefix
            // "mySkins/Camo" gives "vehicles/nation/tank/normal/lod0/Hull".
            primitivesName = "vehicles" + path.Replace("\\", "/").Split(new string[] { prefix }, StringSplitOptions.None)[1].Replace(".visual_processed", "");
            // Inserts primitivesName right after the root element's opening tag, which depends on
            // FormatXml's line breaks (Environment.NewLine) and two-space indent.
            return data.Replace(".visual_processed>" + Environment.NewLine, ".visual_processed>" + Environment.NewLine + "  <primitivesName>" + primitivesName + "</primitivesName>" + Environment.NewLine);
        }
    }
}
