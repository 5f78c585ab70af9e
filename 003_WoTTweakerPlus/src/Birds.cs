using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using ICSharpCode.SharpZipLib.Zip;

namespace WoTTweakerPlus
{
    /// <summary>
    /// Toggles the bird effects by placing empty override files under res_mods for each bird model
    /// found in the shared content package.
    /// </summary>
    internal static class Birds
    {
        /// <summary>
        /// Filled by GetFiles during GetState; SetState walks whatever is here, so it stays empty
        /// until a state read has run.
        /// </summary>
        private static readonly List<string> Files = new List<string>();
        private static readonly List<string> Prefixes = new List<string> { "content/Environment/env_birds" };

        private static readonly List<string> Names = new List<string>
        {
            ".primitives",
            ".visual"
        };

        private static void GetFiles()
        {
            Files.Clear();
            ZipFile file = new ZipFile(Folder.CurrentFolder + @"\res\packages\shared_content.pkg");
            // Keeps only entries under the birds prefix whose names contain a model or visual
            // extension.
            IEnumerable<ZipEntry> query = from ZipEntry e in file
                                          where Prefixes.Any(e.Name.StartsWith) && Names.Any(e.Name.Contains)
                                          select e;
            foreach (ZipEntry e in query)
            {
                // Package paths use forward slashes, so they are converted before joining onto the
                // Windows res_mods path.
                Files.Add(Folder.CurrentFolder + @"\res_mods\" + App.VersionFolder() + @"\" + e.Name.Replace("/", @"\"));
            }
            file.Close();
        }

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

        private static void worker_Toggle(object sender, DoWorkEventArgs e)
        {
            string folder;
            var enable = (bool)e.Argument;
            // True means the overrides were just created (birds off); it is only set to false
            // after the enable path finishes.
            e.Result = true;
            foreach (string file in Files)
            {
                folder = Path.GetDirectoryName(file);
                if (enable)
                {
                    if (File.Exists(file))
                    {
                        File.Delete(file);
                    }
                    // Removes each model folder once it is empty so enabling leaves no bare
                    // folders behind.
                    if (folder != null && Directory.Exists(folder) && Directory.GetFileSystemEntries(folder).Length == 0)
                    {
                        Directory.Delete(folder);
                    }
                    continue;
                }
                if (folder != null)
                {
                    Directory.CreateDirectory(folder);
                }
                // An empty file is the override; CreateText truncates any existing file to zero
                // length.
                var stream = File.CreateText(file);
                stream.Close();
            }
            if (!enable)
            {
                return;
            }
            // The parent folders are trimmed from the inside out, since a folder can only be
            // deleted once its children are gone.
            string path = Folder.CurrentFolder + @"\res_mods\" + App.VersionFolder() + @"\content\Environment";
            if (Directory.Exists(path) && Directory.GetFileSystemEntries(path).Length == 0)
            {
                Directory.Delete(path);
            }
            path = Folder.CurrentFolder + @"\res_mods\" + App.VersionFolder() + @"\content";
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
            if (Ui.Failed(e)) return;
            Ui.CreateFader("Birds", Ui.MWindow.ChkBirds, e.Result);
        }

        private static void worker_GetState(object sender, DoWorkEventArgs e)
        {
            GetFiles();
            // Birds count as off only if every override exists and is zero bytes; with no files
            // listed this reports off.
            if (Files.Any(file => !File.Exists(file) || new FileInfo(file).Length != 0))
            {
                e.Result = false;
                return;
            }
            e.Result = true;
        }

        private static void worker_GetStateCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // The checkbox shows birds enabled, the inverse of the overrides being in place.
            if (!Ui.Failed(e))
                Ui.MWindow.ChkBirds.IsChecked = !(bool)e.Result;
            Ui.ControlStates.Birds = true;
            Ui.TryEnable();
        }
    }
}
