/*
 * Toggles tree wind files by placing bundled resources under res_mods\App.fullVersion\system\data
 * or removing them. GetState loads the resource list once, then leaves ChkTreeWind checked unless
 * every file exists with its expected size. SetState runs in the background over that cached list:
 * turning the option off extracts each resource, and turning it on deletes each file, then prunes
 * empty folders from the deepest level up to system. Ui.InProgress marks the running toggle, and
 * completion handlers call Ui.TryEnable.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
// ReSharper disable PossibleMultipleEnumeration

namespace WoTTweakerPlus
{
    internal static class TreeWind
    {
        #region Fields
        /// <summary>
        /// Cached resource list; worker_Toggle uses it as is, so it stays empty until GetState has
        /// run.
        /// </summary>
        private static List<ResourceEntry> _files = new List<ResourceEntry>();
        #endregion

        #region Methods

        private static void GetFiles()
        {
            // Loaded only while empty, so an empty result from GetResourcesUnder is fetched again
            // on the next call.
            if (_files.Count == 0)
                _files = App.GetResourcesUnder("TreeWind").ToList();
        } 

        #endregion

        #region Public Methods
        /// <summary>
        /// Returns true immediately after starting the worker; true removes the files, false
        /// extracts them.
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
            var enable = (bool)e.Argument;
            // True is kept by the extract path; only a finished removal sets false at the end.
            e.Result = true;
            string folder = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\system\data\";
            foreach (var resource in _files)
            {
                if (enable)
                {
                    // With no Folders the join is empty, giving data\\name; the Replace collapses
                    // each doubled backslash, so the path becomes data\name.
                    string path = (folder + string.Join(@"\", resource.Folders) + @"\" + resource.Name).Replace(@"\\", @"\");
                    if (File.Exists(path))
                        File.Delete(path);
                    // Walks from deepest to shallowest: for Folders a,b it checks data\a\b, then
                    // data\a, deleting each only when empty, so a non-empty inner folder keeps its
                    // parents.
                    for (int i = resource.Folders.Length; i > 0; i--)
                    {
                        string folderPath = (folder + @"\" + string.Join(@"\", resource.Folders.Take(i).ToArray())).Replace(@"\\",@"\");
                        if (Directory.Exists(folderPath) && Directory.GetFileSystemEntries(folderPath).Length == 0)
                            Directory.Delete(folderPath);
                    }
                }
                else
                {
                    // Creating an existing directory is harmless, so repeating this for each
                    // resource is fine.
                    Directory.CreateDirectory(folder);
                    App.ExtractResource((folder + string.Join(@"\", resource.Folders) + @"\" + resource.Name).Replace(@"\\", @"\"), resource.PathAbsolute, false);
                }
            }
            if (!enable)
                return;
            // The data and then system folders are removed last, once the per-resource pruning may
            // have emptied them.
            folder = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\system\data";
            if (Directory.Exists(folder) && Directory.GetFileSystemEntries(folder).Length == 0)
                Directory.Delete(folder);
            folder = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\system";
            if (Directory.Exists(folder) && Directory.GetFileSystemEntries(folder).Length == 0)
                Directory.Delete(folder);
            e.Result = false;
        }
        private static void worker_ToggleCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            Ui.InProgress = false;
            Ui.TryEnable();
            if (Ui.Failed(e)) return;
            Ui.CreateFader("TreeWind", Ui.MWindow.ChkTreeWind, e.Result);
        }

        private static void worker_GetState(object sender, DoWorkEventArgs e)
        {
            GetFiles();
            foreach (var resource in _files)
            {
                string checkPath = (Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\system\data\" + string.Join(@"\", resource.Folders) + @"\" + resource.Name).Replace(@"\\", @"\");
                // A file of the wrong length counts as absent, so a copy that differs in size
                // reads as not installed.
                if (!File.Exists(checkPath) || new FileInfo(checkPath).Length != resource.Size)
                {
                    e.Result = false;
                    return;
                }
            }
            // Reached when all files match, including when the list is empty.
            e.Result = true;
        }

        private static void worker_GetStateCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (!Ui.Failed(e))
                Ui.MWindow.ChkTreeWind.IsChecked = !(bool)e.Result;
            // Set even if the check failed, before TryEnable runs.
            Ui.ControlStates.TreeWind = true;
            Ui.TryEnable();
        } 

        #endregion
    }
}
