/*
 * Shot particle effects are turned off by writing modified copies of the shot effect files from
 * particles.pkg into the res_mods folder for the current game version, and turned back on by
 * deleting those copies. GetState runs GetFiles on a background worker, which fills the shared
 * ZipEntries and Files lists that SetState later reads, so GetState must complete before SetState.
 * The worker result means "override files in place", which is the inverse of the checkbox state.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows;
using System.Xml;
using ICSharpCode.SharpZipLib.Zip;

namespace WoTTweakerPlus
{
    static class ShotEffects
    {
        private static readonly List<ZipEntry> ZipEntries = new List<ZipEntry>();
        /// <summary>
        /// The package is opened once, when the class is first used, and stays open for both
        /// extraction and listing.
        /// </summary>
        private static readonly ZipFile zipFile = new ZipFile(Folder.CurrentFolder + "\\res\\packages\\particles.pkg");
        private static readonly List<string> Files = new List<string>();

        private static readonly List<string> Prefixes = new List<string>
                                                      {
                                                              "particles/Tank/shots/",
                                                      };


        /// <summary>
        /// Both lists are filled in matching order: Files holds the res_mods path of each package
        /// entry whose name starts with a prefix, with forward slashes turned into backslashes.
        /// </summary>
        private static void GetFiles()
        {
            ZipEntries.Clear();
            Files.Clear();
            foreach (ZipEntry entry in zipFile.Cast<ZipEntry>().Where(e => Prefixes.Any(e.Name.StartsWith)))
            {
                ZipEntries.Add(entry);
                Files.Add(Folder.CurrentFolder + "\\res_mods\\" +
                          App.fullVersion + "\\"+ entry.Name.Replace("/", "\\"));
            }
        }

        /// <summary>
        /// Returns true at once; the actual outcome arrives later in worker_ToggleCompleted through
        /// e.Result.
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

        private static void worker_Toggle(object sender, DoWorkEventArgs e)
        {
            // With enable true, the override files are removed and the result becomes false;
            // otherwise files are written and the result stays true.
            var enable = (bool)e.Argument;
            e.Result = true;
            if (enable)
            {
                foreach (var file in Files)
                {
                    var folderPath = Path.GetDirectoryName(file);
                    if (File.Exists(file))
                    {
                        File.Delete(file);
                    }
                    // Only the file's own folder is removed, and only once it holds no entries.
                    if (folderPath != null && Directory.Exists(folderPath) && Directory.GetFileSystemEntries(folderPath).Length == 0)
                    {
                        Directory.Delete(folderPath);
                    }
                }
            }
            else
            {
                foreach (var entry in ZipEntries)
                {
                    var file = Folder.CurrentFolder + "\\res_mods\\" +
                               App.fullVersion + "\\" + 
                               entry.Name.Replace("/", "\\");
                    Utils.ExtractZipFile(zipFile, entry, file);
                    XmlDocument xml = Utils.DecodeToXML(file);
                    // Clearing every Actions element removes both its children and its attributes,
                    // which is the change written into each copy.
                    foreach (XmlNode node in xml.DocumentElement.SelectNodes("//Actions"))
                    {
                        node.RemoveAll();
                    }

                    using (var sw = new StreamWriter(file))
                    {
                        // Every comma in the formatted text becomes a period, including commas
                        // inside text values.
                        sw.Write(Utils.FormatXml(xml.OuterXml).Replace(',','.'));
                    }
                }
                return;
            }
            // particles\Tank is checked before particles, since the parent can only be empty after
            // the child folder is gone.
            var folder = Folder.CurrentFolder + "\\res_mods\\" +
                               App.fullVersion + "\\" +
                               "particles\\Tank";
            if (Directory.Exists(folder) && Directory.GetFileSystemEntries(folder).Length == 0)
            {
                Directory.Delete(folder);
            }
            folder = Folder.CurrentFolder + "\\res_mods\\" +
                               App.fullVersion + "\\" +
                               "particles";
            if (Directory.Exists(folder) && Directory.GetFileSystemEntries(folder).Length == 0)
            {
                Directory.Delete(folder);
            }
            e.Result = false;
        }
 
        static void worker_ToggleCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            Ui.InProgress = false;
            Ui.TryEnable();
            if (Ui.Failed(e)) return;
            Ui.CreateFader("ShotEffects", Ui.MWindow.ChkShotEffects, e.Result, null, null, 0);
        }

        private static void worker_GetState(object sender, DoWorkEventArgs e)
        {
            GetFiles();
            // A single missing file marks the state as off, so a partial set of overrides counts
            // as effects enabled.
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
                Ui.MWindow.ChkShotEffects.IsChecked = !(bool)e.Result;
            Ui.ControlStates.ShotEffects = true;
            Ui.TryEnable();
        }
    }
}
