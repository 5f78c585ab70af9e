using System.IO;
using System.Linq;
using System.Xml;
using Decryptor;
using ICSharpCode.SharpZipLib.Zip;

namespace WoTTweakerPlus
{
    internal static class Utils
    {
        /// <summary>
        /// Deletes folder if it is empty, then each parent that is left empty, stopping at stopAt,
        /// which is kept.
        /// </summary>
        public static void DeleteEmptyTree(string folder, string stopAt)
        {
            string stop = Path.GetFullPath(stopAt).TrimEnd(Path.DirectorySeparatorChar);
            DirectoryInfo directory = new DirectoryInfo(folder);
            while (directory != null && directory.Exists && directory.FullName.TrimEnd(Path.DirectorySeparatorChar) != stop &&
                   !directory.EnumerateFileSystemInfos().Any())
            {
                directory.Delete();
                directory = directory.Parent;
            }
        }

        public static void ExtractZipFile(ZipFile zipFile, ZipEntry entry, string path)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            using (Stream input = zipFile.GetInputStream(entry))
            using (FileStream output = File.Create(path))
            {
                input.CopyTo(output);
            }
        }

        /// <summary>
        /// Reads a packed XML file, whose root is then named after the file as ModelBuilder names
        /// it, or a plain one.
        /// </summary>
        public static XmlDocument DecodeToXML(string path)
        {
            XmlDocument doc = new XmlDocument();
            using (BinaryReader reader = new BinaryReader(File.OpenRead(path)))
            {
                if (reader.ReadInt32() == 1654738501)
                {
                    reader.ReadSByte();
                    Decrypt decrypt = new Decrypt();
                    XmlNode root = doc.CreateElement(Path.GetFileName(path).ToLower());
                    decrypt.readElement(reader, root, doc, decrypt.readDictionary(reader));
                    doc.AppendChild(root);
                    return doc;
                }
            }
            doc.Load(path);
            return doc;
        }

        /// <summary>
        /// Writes source, packed or plain, to target as plain XML, creating target's folder.
        /// </summary>
        public static void DecodeToFolder(string source, string target)
        {
            string xml = FormatXml(DecodeToXML(source).OuterXml);
            Directory.CreateDirectory(Path.GetDirectoryName(target));
            File.WriteAllText(target, xml);
        }

        public static string FormatXml(string unformatted)
        {
            return ModelBuilder.Utils.FormatXml(unformatted);
        }
    }
}
