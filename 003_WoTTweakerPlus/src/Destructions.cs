/*
 * Toggles destruction particle effects by managing edited copies of particles.pkg entries under
 * res_mods\App.fullVersion. GetState runs on a background worker, rebuilds the list of matching
 * entries and their target paths, and leaves ChkDestructions checked unless every target file
 * exists. SetState works from those lists: turning the effect off extracts each entry and empties
 * its Actions elements, and turning it on deletes the copies and any folders left empty. The
 * toggle sets Ui.InProgress to true when it starts and back to false when it completes, and both
 * completion handlers call Ui.TryEnable.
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
    internal static class Destructions
    {
        #region Fields

        /// <summary>
        /// Filled only by GetFiles from GetState, anew on every call.
        /// </summary>
        private static readonly List<ZipEntry> ZipEntries = new List<ZipEntry>();
        /// <summary>
        /// Opened when the class is first used; GetFiles lists its entries and worker_Toggle
        /// extracts from it.
        /// </summary>
        private static readonly ZipFile zipFile = new ZipFile(Folder.CurrentFolder + @"\res\packages\particles.pkg");
        /// <summary>
        /// Target paths in res_mods, index-aligned with ZipEntries because GetFiles adds to both in
        /// the same step.
        /// </summary>
        private static readonly List<string> Files = new List<string>();

        #endregion

        #region Methods

        private static void GetFiles()
        {
            ZipEntries.Clear();
            Files.Clear();
            // Because && binds tighter than ||, the /hangar/ exclusion applies only to
            // particles/Environment names, so any particles/Tank/tank_collision_ entry is taken.
            foreach (ZipEntry entry in zipFile.Cast<ZipEntry>().Where(e => !e.Name.Contains("/hangar/") && e.Name.StartsWith("particles/Environment") || e.Name.StartsWith("particles/Tank/tank_collision_")))
            {
                ZipEntries.Add(entry);
                // Archive names use forward slashes, so particles/Environment/a/b.xml maps to
                // CurrentFolder\res_mods\App.fullVersion\particles\Environment\a\b.xml.
                Files.Add(Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\" + entry.Name.Replace("/", @"\"));
            }
        } 

        #endregion

        #region Public Methods
        /// <summary>
        /// Returns true at once, before any file work; the outcome arrives through
        /// worker_ToggleCompleted. Passing true removes the edited copies, and false writes them.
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
            // Starts as true so the extract branch, which returns early, reports true; only a
            // finished removal reaches the false at the end.
            e.Result = true;
            if (enable)
            {
                foreach (string f in Files)
                {
                    string d = Path.GetDirectoryName(f);
                    if (File.Exists(f))
                        File.Delete(f);
                    // Only the file's immediate folder is removed, and only when nothing else is
                    // left in it.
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
                    // //Actions matches every Actions element at any depth; RemoveAll strips its
                    // attributes and children, leaving an empty element.
                    foreach (XmlNode node in doc.DocumentElement.SelectNodes("//Actions"))
                        node.RemoveAll();
                    // The StreamWriter overwrites the freshly extracted file, and every comma
                    // anywhere in the formatted XML text becomes a period before writing.
                    using (var writeStream = new StreamWriter(file))
                        writeStream.Write(Utils.FormatXml(doc.OuterXml).Replace(',', '.'));
                }
                return;
            }
            // The Environment folder is checked before particles, since particles cannot be empty
            // while Environment still exists.
            string directory = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\particles\Environment";
            if (Directory.Exists(directory) && Directory.GetFileSystemEntries(directory).Length == 0)
                Directory.Delete(directory);
            directory = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\particles";
            if (Directory.Exists(directory) && Directory.GetFileSystemEntries(directory).Length == 0)
                Directory.Delete(directory);
            e.Result = false;
        }
        private static void worker_ToggleCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            Ui.InProgress = false;
            Ui.TryEnable();
            // InProgress is cleared and TryEnable called even when the worker failed; the fader is
            // created only on success.
            if (Ui.Failed(e)) return;
            Ui.CreateFader("Destructions", Ui.MWindow.ChkDestructions, e.Result);
        }

        private static void worker_GetState(object sender, DoWorkEventArgs e)
        {
            GetFiles();
            // One missing target is enough to report false; with no matching entries Any is false,
            // so the result is true.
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
                Ui.MWindow.ChkDestructions.IsChecked = !(bool)e.Result;
            // Set even after a failure, before TryEnable runs.
            Ui.ControlStates.Destructions = true;
            Ui.TryEnable();
        } 

        #endregion
    }
}
