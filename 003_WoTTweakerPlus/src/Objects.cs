/*
 * Toggles shell impact particles on stone and wood by keeping edited copies of matching
 * particles.pkg entries under res_mods\App.fullVersion. GetState rebuilds the entry and path lists
 * in the background and leaves ChkObjects checked unless every copy exists. SetState then either
 * extracts each entry, empties its Actions elements and rewrites it, or deletes the copies and
 * folders left empty. Ui.InProgress is set while a toggle runs, and both completion handlers call
 * Ui.TryEnable.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Xml;
using ICSharpCode.SharpZipLib.Zip;

// ReSharper disable PossibleMultipleEnumeration

namespace WoTTweakerPlus
{
    internal static class Objects
    {
        #region Fields

        /// <summary>
        /// Filled only by GetFiles, which runs from GetState, so a toggle relies on GetState having
        /// run first. Each GetFiles call fills them anew.
        /// </summary>
        private static readonly List<ZipEntry> ZipEntries = new List<ZipEntry>();
        /// <summary>
        /// The same package Destructions reads, opened here as a separate ZipFile when this class
        /// is first used.
        /// </summary>
        private static readonly ZipFile zipFile = new ZipFile(Folder.CurrentFolder + @"\res\packages\particles.pkg");
        /// <summary>
        /// Target paths, kept at the same index as their ZipEntries entry.
        /// </summary>
        private static readonly List<string> Files = new List<string>();
        /// <summary>
        /// Matched as substrings anywhere in the lower-cased entry name, not only at its start.
        /// </summary>
        private static readonly List<string> Prefixes = new List<string> { "stonehit", "woodhit" };

        #endregion

        #region Methods

        private static void GetFiles()
        {
            ZipEntries.Clear();
            Files.Clear();
            // The particles/Shells_Eff test is case-sensitive, while the prefix test uses the
            // lower-cased name, so particles/Shells_Eff/StoneHit_a.xml matches through stonehit.
            foreach (ZipEntry entry in zipFile.Cast<ZipEntry>().Where(e => e.Name.StartsWith("particles/Shells_Eff") && Prefixes.Any(e.Name.ToLower().Contains)))
            {
                ZipEntries.Add(entry);
                Files.Add(Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\" + entry.Name.Replace("/", @"\"));
            }
        } 

        #endregion

        #region Public Methods

        /// <summary>
        /// Only launches the worker and returns true immediately; true deletes the copies, false
        /// writes them, and the result reaches worker_ToggleCompleted.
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

        #endregion

        #region Main Methods

        private static void worker_Toggle(object sender, DoWorkEventArgs e)
        {
            var enable = (bool) e.Argument;
            // Stays true for the extract branch, which returns early; only the removal path ends
            // by setting false.
            e.Result = true;
            if (enable)
            {
                foreach (string f in Files)
                {
                    string d = Path.GetDirectoryName(f);
                    if (File.Exists(f))
                        File.Delete(f);
                    // Just the file's own folder is tried, and it is deleted only when empty.
                    if (d != null && Directory.Exists(d) && Directory.GetFileSystemEntries(d).Length == 0)
                        Directory.Delete(d);
                }
            }
            else
            {
                foreach (ZipEntry ze in ZipEntries)
                {
                    string file = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\" + ze.Name.Replace("/", @"\");
                    Utils.ExtractZipFile(zipFile, ze, file);
                    XmlDocument doc = Utils.DecodeToXML(file);
                    // Every Actions element, however deep, loses all children and attributes
                    // through RemoveAll.
                    foreach (XmlNode node in doc.DocumentElement.SelectNodes("//Actions"))
                        node.RemoveAll();
                    // The extracted file is overwritten with formatted XML in which each comma,
                    // anywhere in the text, is replaced by a period.
                    using (var writeStream = new StreamWriter(file))
                        writeStream.Write(Utils.FormatXml(doc.OuterXml).Replace(',', '.'));
                }
                return;
            }
            // After the per-file deletions, the shared particles folder is removed if nothing
            // remains in it.
            string directory = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\particles";
            if (Directory.Exists(directory) && Directory.GetFileSystemEntries(directory).Length == 0)
                Directory.Delete(directory);
            e.Result = false;
        }

        private static void worker_ToggleCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            Ui.InProgress = false;
            Ui.TryEnable();
            // Progress is reset and controls re-evaluated first, so a failed worker still releases
            // them; only success shows the fader.
            if (Ui.Failed(e)) return;
            Ui.CreateFader("Objects", Ui.MWindow.ChkObjects, e.Result);
        }

        private static void worker_GetState(object sender, DoWorkEventArgs e)
        {
            GetFiles();
            // False as soon as one copy is missing; an empty Files list makes the result true.
            if (Files.Any(file => !File.Exists(file)))
            {
                e.Result = false;
                return;
            }
            e.Result = true;
        }

        private static void worker_GetStateCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (!Ui.Failed(e))
                Ui.MWindow.ChkObjects.IsChecked = !(bool)e.Result;
            // Recorded whether or not the check failed, ahead of TryEnable.
            Ui.ControlStates.Objects = true;
            Ui.TryEnable();
        } 

        #endregion
    }
}
