/*
 * Adds or removes a set of embedded resource files under res_mods\<version>\system\data in the
 * game folder, using background workers. GetState loads and caches the resource list, then checks
 * whether every file is present with its expected size; the checkbox is shown checked when they
 * are not. SetState(true) deletes the files and prunes folders left empty, and SetState(false)
 * extracts them again. SetState reads the cached list without loading it, so GetState must run
 * first.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using FileInfo = System.IO.FileInfo;

namespace WoTTweakerPlus
{
    static class LowDetails
    {
        /// <summary>
        /// Cached resource list, empty until GetFiles runs; if the resource set is itself empty, it
        /// is reloaded on every call.
        /// </summary>
        private static List<ResourceEntry> _files = new List<ResourceEntry>();
        private static void GetFiles()
        {
            if (_files.Count == 0)
            {
                _files = App.GetResourcesUnder("LowDetails").ToList();
            }
        }

        /// <summary>
        /// Returns true at once; the real outcome arrives in worker_ToggleCompleted, which also
        /// clears InProgress.
        /// </summary>
        public static bool SetState(bool enable)
        {
            var bw = new BackgroundWorker();
            bw.DoWork += worker_Toggle;
            bw.RunWorkerCompleted += worker_ToggleCompleted;
            Ui.InProgress = true;
            bw.RunWorkerAsync(enable);
            return true;
        }

        public static void GetState()
        {
            var bw = new BackgroundWorker();
            bw.DoWork += worker_GetState;
            bw.RunWorkerCompleted += worker_GetStateCompleted;
            bw.RunWorkerAsync();
        }

        private static void worker_Toggle(object sender, DoWorkEventArgs e)
        {
            var enable = (bool)e.Argument;
            // True means the files were extracted; only the removal path below sets it to false.
            e.Result = true;
            var path = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\system\data\";
            foreach (var res in _files)
            {
                if (enable)
                {
                    // Replace collapses doubled separators, e.g. with Folders empty, 'data\' + ''
                    // + '\' + Name gives 'data\\Name', reduced to 'data\Name'.
                    var p = (path + String.Join("\\", res.Folders) + "\\" + res.Name).Replace(@"\\", "\\");
                    if (File.Exists(p))
                    {
                        File.Delete(p);
                    }
                    // Walks from the deepest folder upward, so with Folders {a, b} it tries
                    // data\a\b and then data\a; a parent can only become empty after its child is
                    // removed, and non-empty folders are kept.
                    for (var i = res.Folders.Length; i > 0; i--)
                    {
                        var folderPath = (path + @"\" + String.Join("\\", res.Folders.Take(i).ToArray())).Replace(@"\\", "\\");
                        if (Directory.Exists(folderPath) && Directory.GetFileSystemEntries(folderPath).Length == 0)
                        {
                            Directory.Delete(folderPath);
                        }
                    }
                }
                else
                {
                    Directory.CreateDirectory(path);
                    App.ExtractResource((path + String.Join(@"\", res.Folders) + @"\" + res.Name).Replace(@"\\", "\\"), res.PathAbsolute, false);
                }
            }
            if (!enable)
            {
                return;
            }
            // After removal, drops data and then system when nothing else is left in them.
            path = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\system\data";
            if (Directory.Exists(path) && Directory.GetFileSystemEntries(path).Length == 0)
            {
                Directory.Delete(path);
            }
            path = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\system";
            if (Directory.Exists(path) && Directory.GetFileSystemEntries(path).Length == 0)
            {
                Directory.Delete(path);
            }
            e.Result = false;
        }

        private static void worker_ToggleCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            Ui.InProgress = false;
            Ui.TryEnable();
            // InProgress is cleared and controls are re-enabled even when the worker failed.
            if (Ui.Failed(e)) return;
            Ui.CreateFader(
                "LowDetails",
                Ui.MWindow.ChkLowDetails,
                e.Result
            );
        }

        private static void worker_GetState(object sender, DoWorkEventArgs e)
        {
            GetFiles();
            foreach (var res in _files)
            {
                var p = (Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\system\data\" + String.Join("\\", res.Folders) + "\\" + res.Name).Replace(@"\\", "\\");
                // The first missing file or size mismatch ends the scan with false.
                if (!File.Exists(p) || new FileInfo(p).Length != res.Size)
                {
                    e.Result = false;
                    return;
                }
            }
            e.Result = true;
        }

        private static void worker_GetStateCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (!Ui.Failed(e))
                Ui.MWindow.ChkLowDetails.IsChecked = !(bool)e.Result;
            // Marks this control's state as known even when the check failed.
            Ui.ControlStates.LowDetails = true;
            Ui.TryEnable();
        }
    }
}
