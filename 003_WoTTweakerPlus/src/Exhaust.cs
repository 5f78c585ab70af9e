/*
 * Turns matching exhaust particle files in the game's particles.pkg into res_mods overrides and
 * removes them again. GetState has to run first: on a background worker it rebuilds the entry and
 * target lists, then reports whether every target exists, and the checkbox is set to the opposite.
 * SetState later uses those same lists on another worker. It either extracts each entry and points
 * its fn_influx_effect layers at dummy.bin, or it deletes the overrides and any folders they leave
 * empty.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using ICSharpCode.SharpZipLib.Zip;

namespace WoTTweakerPlus
{
    internal static class Exhaust
    {
        /// <summary>
        /// Target paths under res_mods, in the same order as ZipEntries. Both lists are filled only
        /// by GetFiles, anew on every call.
        /// </summary>
        private static readonly List<string> Files = new List<string>();
        /// <summary>
        /// SetState's extract branch reads this list, so that branch writes nothing until GetState
        /// has filled it.
        /// </summary>
        private static readonly List<ZipEntry> ZipEntries = new List<ZipEntry>();
        /// <summary>
        /// The package is opened when the class is initialized and stays open, and every extraction
        /// reads from this one handle.
        /// </summary>
        private static readonly ZipFile zipFile = new ZipFile(Folder.CurrentFolder + @"\res\packages\particles.pkg");

        /// <summary>
        /// Each value is tested with case-sensitive StartsWith against the full entry name. The
        /// first value catches engine_exit_* files directly in particles/Tank, and the second
        /// catches anything at any depth below particles/Tank/exhaust/.
        /// </summary>
        private static readonly List<string> Prefixes = new List<string>
                                                       {
                                                           @"particles/Tank/engine_exit_",
                                                           @"particles/Tank/exhaust/"
                                                       };

        private static List<ResourceEntry> _resources = new List<ResourceEntry>();

        /// <summary>
        /// The cache loads only while it is empty, so the first non-empty result of
        /// App.GetResourcesUnder("Pixie") is kept, and an empty result is fetched again on the next
        /// call.
        /// </summary>
        private static void GetResources()
        {
            if (_resources.Count == 0)
            {
                _resources = App.GetResourcesUnder("Pixie").ToList();
            }
        }

        private static void GetFiles()
        {
            ZipEntries.Clear();
            Files.Clear();
            // Example: the entry particles/Tank/exhaust/a.xml becomes
            // <CurrentFolder>\res_mods\<fullVersion>\particles\Tank\exhaust\a.xml.
            foreach (ZipEntry entry in zipFile.Cast<ZipEntry>()
                .Where(e => Prefixes.Any(e.Name.StartsWith)))
            {
                ZipEntries.Add(entry);

                Files.Add(Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\" +
                          entry.Name.Replace("/", @"\"));
            }
        }

        /// <summary>
        /// This returns true at once, and the real outcome arrives in worker_ToggleCompleted.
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
        /// e.Result ends false after the overrides are deleted (enable true) and true after they
        /// are written (enable false), because the write branch returns before the final
        /// assignment.
        /// </summary>
        private static void worker_Toggle(object sender, DoWorkEventArgs e)
        {
            var enable = (bool) e.Argument;
            e.Result = true;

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
                        // Only the file's own folder is removed, one level up, and only once
                        // nothing at all is left in it.
                        if (Directory.Exists(folder) && Directory.GetFileSystemEntries(folder).Length == 0)
                        {
                            Directory.Delete(folder);
                        }
                    }
                }

                Utils.DeleteEmptyTree(Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\particles\Tank",
                                      Folder.CurrentFolder + @"\res_mods\" + App.fullVersion);
            }
            else
            {
                foreach (ZipEntry entry in ZipEntries)
                {
                    string output = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\" +
                                    entry.Name.Replace("/", @"\");

                    Utils.ExtractZipFile(zipFile, entry, output);

                    System.Xml.XmlDocument doc = Utils.DecodeToXML(output);

                    // Remove fx layers.
                    List<System.Xml.XmlNode> layers = doc.DocumentElement
                        .SelectNodes("//Actions/Influx/*[starts-with(local-name(), 'fn_influx_effect')]").Cast<System.Xml.XmlNode>().ToList();

                    // Setting InnerText replaces each matched element's children with one text
                    // node, so the element stays but now holds dummy.bin. The matches were copied
                    // into a list first, so the loop walks a fixed set.
                    foreach (System.Xml.XmlNode layer in layers)
                    {
                        layer.InnerText = "dummy.bin";
                    }

                    using (var sw = new StreamWriter(output))
                    {
                        // This overwrites the extracted file and turns every comma in the whole
                        // text into a period, so 0,5 becomes 0.5, and commas outside numbers
                        // change as well.
                        sw.Write(Utils.FormatXml(doc.OuterXml).Replace(',', '.'));
                    }
                }
                return;
            }
            e.Result = false;
        }

        private static void worker_ToggleCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // InProgress is cleared and the controls are re-enabled before the failure check, so
            // they recover even when the worker threw.
            Ui.InProgress = false;
            Ui.TryEnable();
            if (Ui.Failed(e)) return;

            Ui.CreateFader("Exhaust", Ui.MWindow.ChkExhaust, e.Result);
        }

        private static void worker_GetState(object sender, DoWorkEventArgs e)
        {
            // The lists are rebuilt on every check, and if no entry matches, Any finds nothing and
            // the state is reported as true.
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
            // e.Result is read only when Ui.Failed returns false, and the box ends up checked when
            // at least one override is missing.
            if (!Ui.Failed(e))
                Ui.MWindow.ChkExhaust.IsChecked = !(bool) e.Result;

            // This flag is set even after a failed check.
            Ui.ControlStates.Exhaust = true;
            Ui.TryEnable();
        }
    }
}
