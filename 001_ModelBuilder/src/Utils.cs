/*
 * Helpers for locating the versioned res_mods folder named in the game's paths.xml and for
 * re-serializing XML as indented text, whose layout the visual-file rewriting depends on.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Text;
using System.Xml;

namespace ModelBuilder {
    public static class Utils {
        public static bool isDir(string path) {
            if (new DirectoryInfo(path).Exists) {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Takes the first Path entry starting with "./res_mods" and returns the rest of it, such
        /// as "./res_mods/folder" giving "folder", but only if that directory exists.
        /// </summary>
        public static string gameVersion(string wotPath) {
            XmlDocument doc = new XmlDocument();
            // With no resolver, loading never fetches external DTDs or entities.
            doc.XmlResolver = null;
            doc.Load(wotPath + "/paths.xml");
            string resModsPath = doc.SelectNodes("//root/Paths/Path[starts-with(.,\"./res_mods\")]")[0].InnerText;
            if (isDir(wotPath + "/" + resModsPath)) {
                return resModsPath.Replace("./res_mods/", "");
            }
            return "";
        }

        /// <summary>
        /// Re-parses the string and writes it indented, producing the newlines and two-space indent
        /// that ProcessVisualFile's text replacements expect.
        /// </summary>
        public static string FormatXml(string unformatted) {
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(unformatted);
            StringBuilder builder = new StringBuilder();
            StringWriter stringWriter = new StringWriter(builder);
            XmlTextWriter xmlWriter = null;
            try {
                xmlWriter = new XmlTextWriter(stringWriter);
                xmlWriter.Formatting = Formatting.Indented;
                doc.WriteTo(xmlWriter);
            } finally {
                if (xmlWriter != null) {
                    xmlWriter.Close();
                }
            }
            // Every comma in the output, in text or attributes, becomes a period, so "1,5" turns
            // into "1.5".
            return builder.ToString().Replace(",", ".");
        }
    }
}
