/*
 * Applies the extract-or-delete toggle to wreck fire and smoke files in particles.pkg whose names
 * start with one of five particles/Tank/destruction paths. GetState rebuilds the entry and target
 * lists on a worker and checks the box when any target is missing, and SetState then uses those
 * lists. Extraction strips the children of every Actions element except source and tintshader,
 * then empties what is left under spark elements, and writes the file back. Removal deletes the
 * overrides and then the Tank and particles folders if they are empty.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using ICSharpCode.SharpZipLib.Zip;

namespace WoTTweakerPlus
{
    internal static class WreckSmoke
    {
        /// <summary>
        /// SetState reads this list, so it writes nothing until GetState has filled it.
        /// </summary>
        private static readonly List<ZipEntry> ZipEntries = new List<ZipEntry>();
        /// <summary>
        /// The package is opened on class initialization and stays open for every extraction.
        /// </summary>
        private static readonly ZipFile zipFile = new ZipFile(Folder.CurrentFolder + @"\res\packages\particles.pkg");
        private static readonly List<string> Files = new List<string>();

        /// <summary>
        /// Each value is a case-sensitive StartsWith test, and fire_dead has no trailing
        /// underscore, so any name continuing past it matches.
        /// </summary>
        private static readonly List<string> Prefixes = new List<string>
                                                       {
                                                           @"particles/Tank/destruction/fire_dead",
                                                           @"particles/Tank/destruction/flaming_",
                                                           @"particles/Tank/destruction/smoke_dead_",
                                                           @"particles/Tank/destruction/turret_flaming_",
                                                           @"particles/Tank/destruction/turret_smoking_"
                                                       };

        /// <summary>
        /// Fills ZipEntries and Files anew on every call. The two lists stay index-aligned, one
        /// target path per entry.
        /// </summary>
        private static void GetFiles()
        {
            ZipEntries.Clear();
            Files.Clear();
            foreach (ZipEntry entry in zipFile.Cast<ZipEntry>()
                .Where(e => Prefixes.Any(e.Name.StartsWith)))
            {
                ZipEntries.Add(entry);

                Files.Add(Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\" +
                          entry.Name.Replace("/", @"\"));
            }
        }

        /// <summary>
        /// This returns true at once, and the outcome arrives in worker_ToggleCompleted.
        /// </summary>
        public static bool SetState(bool enable)
        {
            var worker = new BackgroundWorker();

            worker.DoWork += worker_Toggle;
            worker.RunWorkerCompleted += worker_ToggleCompleted;

            Ui.InProgress = true;
            worker.RunWorkerAsync(enable);

            return true;
        }

        public static void GetState()
        {
            var worker = new BackgroundWorker();

            worker.DoWork += worker_GetState;
            worker.RunWorkerCompleted += worker_GetStateCompleted;

            worker.RunWorkerAsync();
        }

        /// <summary>
        /// e.Result ends false after deletion (enable true) and true after extraction (enable
        /// false).
        /// </summary>
        private static void worker_Toggle(object sender, DoWorkEventArgs e)
        {
            var enable = (bool) e.Argument;
            e.Result = true;

            string directory;

            if (enable)
            {
                foreach (string file in Files)
                {
                    string folder = Path.GetDirectoryName(file);

                    if (File.Exists(file))
                    {
                        File.Delete(file);
                    }

                    if (folder != null)
                    {
                        // Only the file's own folder is removed, and only when it is now empty.
                        if (Directory.Exists(folder) && Directory.GetFileSystemEntries(folder).Length == 0)
                        {
                            Directory.Delete(folder);
                        }
                    }
                }

                // Kind of cheating, but this works.
                directory = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\particles\Tank";

                // particles\Tank is tried before particles, since particles can be empty only once
                // Tank has gone.
                if (Directory.Exists(directory) && Directory.GetFileSystemEntries(directory).Length == 0)
                {
                    Directory.Delete(directory);
                }

                directory = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\particles";

                if (Directory.Exists(directory) && Directory.GetFileSystemEntries(directory).Length == 0)
                {
                    Directory.Delete(directory);
                }
            }
            else
            {
                foreach (ZipEntry entry in ZipEntries)
                {
                    string output = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\" +
                                    entry.Name.Replace("/", @"\");

                    Utils.ExtractZipFile(zipFile, entry, output);

                    System.Xml.XmlDocument doc = Utils.DecodeToXML(output);

                    // Remove wreck smoke layers, keeping source and tint shader.
                    List<System.Xml.XmlNode> wreckRemovals = doc.DocumentElement
                        .SelectNodes("//Actions/*").Cast<System.Xml.XmlNode>().ToList();

                    // The test uses the lower-cased qualified Name, so Source and TintShader are
                    // kept too, but a prefixed name such as x:source is not.
                    foreach (System.Xml.XmlNode node in wreckRemovals.Where(node
                                                                            => node.Name.ToLower() !=
                                                                               "source" &&
                                                                               node.Name.ToLower() !=
                                                                               "tintshader"))
                    {
                        node.ParentNode.RemoveChild(node);
                    }

                    // Remove wreck sparks
                    List<System.Xml.XmlNode> sparkRemovals = doc.DocumentElement
                        .SelectNodes("//*[starts-with(local-name(), 'spark')]/Actions/*").Cast<System.Xml.XmlNode>().ToList();

                    // The first pass already ran on every Actions element, so this pass reaches
                    // only the source and tintshader children left under spark* elements and
                    // strips their content and attributes.
                    foreach (System.Xml.XmlNode removal in sparkRemovals)
                    {
                        removal.RemoveAll();
                    }

                    using (var sw = new StreamWriter(output))
                    {
                        // This overwrites the extracted file, turning every comma in the text into
                        // a period.
                        sw.Write(Utils.FormatXml(doc.OuterXml).Replace(',', '.'));
                    }
                }

                return;
            }
            e.Result = false;
        }

        private static void worker_ToggleCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // The controls are released before the failure check, so they recover even after an
            // exception.
            Ui.InProgress = false;
            Ui.TryEnable();
            if (Ui.Failed(e)) return;

            Ui.CreateFader("WreckSmoke", Ui.MWindow.ChkWreckSmoke, e.Result);
        }

        private static void worker_GetState(object sender, DoWorkEventArgs e)
        {
            // The lists are rebuilt on each check, and with no matching entry the state is true.
            GetFiles();

            if (Files.Any(file => !File.Exists(file)))
            {
                e.Result = false;
                return;
            }
            e.Result = true;
        }

        private static void worker_GetStateCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // The box is checked when any override is missing, and e.Result is read only after
            // Ui.Failed returns false.
            if (!Ui.Failed(e))
                Ui.MWindow.ChkWreckSmoke.IsChecked = !(bool) e.Result;

            // This flag is set whether or not the check failed.
            Ui.ControlStates.WreckSmoke = true;
            Ui.TryEnable();
        }
    }
}
