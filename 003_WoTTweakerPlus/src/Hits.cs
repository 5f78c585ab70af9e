/*
 * Three classes apply one pattern to different particle files in particles.pkg. Explosions handles
 * hit files under particles/Shells_Eff, TankHit handles armor hit, ricochet and shell-fall files
 * there, and TankDestruction handles files under particles/Tank/destruction. Each GetState
 * rebuilds its class's entry and target lists on a background worker and checks its box when any
 * target under res_mods is missing. Each SetState reuses those lists, so it acts only on what the
 * last GetState found. It either extracts every entry and empties all of its Actions elements, or
 * deletes the overrides and the folders they leave empty.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using ICSharpCode.SharpZipLib.Zip;

namespace WoTTweakerPlus
{
    internal static class Explosions
    {
        /// <summary>
        /// This list is filled only by GetFiles, in the same order as Files, and each class keeps
        /// its own lists and its own open handle on particles.pkg.
        /// </summary>
        private static readonly List<ZipEntry> ZipEntries = new List<ZipEntry>();
        private static readonly ZipFile zipFile = new ZipFile(Folder.CurrentFolder + @"\res\packages\particles.pkg");
        private static readonly List<string> Files = new List<string>();

        /// <summary>
        /// Each value is matched as a substring anywhere in the lower-cased entry name, so case is
        /// ignored: particles/Shells_Eff/GroundHit_big.xml qualifies through groundhit.
        /// </summary>
        private static readonly List<string> Prefixes = new List<string>
                                                       {
                                                           "groundhit",
                                                           "sandhit",
                                                           "snowhit",
                                                           "waterhit",
                                                           "moon_asteroid_hit",
                                                           "april_stonehit"
                                                       };

        private static void GetFiles()
        {
            ZipEntries.Clear();
            Files.Clear();
            // The Shells_Eff test is case-sensitive on the original name, while only the list test
            // uses the lower-cased copy.
            foreach (ZipEntry entry in zipFile.Cast<ZipEntry>()
                .Where(e => e.Name.StartsWith("particles/Shells_Eff") &&
                            Prefixes.Any(e.Name.ToLower().Contains)))
            {
                ZipEntries.Add(entry);

                Files.Add(Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\" +
                          entry.Name.Replace("/", @"\"));
            }
        }

        /// <summary>
        /// This returns true at once, and the outcome comes back through worker_ToggleCompleted.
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
        /// e.Result ends false after removal (enable true) and true after extraction (enable
        /// false), because the extract branch returns before the closing assignment.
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
                        // Only the file's immediate folder is removed, and only once it is empty,
                        // so deeper parents stay in place.
                        if (Directory.Exists(folder) && Directory.GetFileSystemEntries(folder).Length == 0)
                        {
                            Directory.Delete(folder);
                        }
                    }
                }

                // Kind of cheating, but this works.
                directory = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\particles";

                // The version's particles folder goes only if nothing remains in it, so any folder
                // still under it, such as a Shells_Eff that kept subfolders, keeps it alive.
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

                    List<System.Xml.XmlNode> removals = doc.DocumentElement
                        .SelectNodes("//Actions").Cast<System.Xml.XmlNode>().ToList();

                    // RemoveAll strips every child node and attribute from each Actions element
                    // but leaves the element in place. The matches were copied into a list before
                    // the document changed.
                    foreach (System.Xml.XmlNode removal in removals)
                    {
                        removal.RemoveAll();
                    }

                    using (var sw = new StreamWriter(output))
                    {
                        // This overwrites the extracted file, and every comma in the formatted
                        // text becomes a period, so 1,25 becomes 1.25.
                        sw.Write(Utils.FormatXml(doc.OuterXml).Replace(',', '.'));
                    }
                }
                return;
            }
            e.Result = false;
        }

        private static void worker_ToggleCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // InProgress is released and the controls are re-enabled before the failure check, so
            // they recover even when the worker threw.
            Ui.InProgress = false;
            Ui.TryEnable();
            if (Ui.Failed(e)) return;

            Ui.CreateFader("Explosions", Ui.MWindow.ChkExplosions, e.Result);
        }

        private static void worker_GetState(object sender, DoWorkEventArgs e)
        {
            // The lists are rebuilt on every check, and if no entry matches, the state is reported
            // as true.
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
            // The box ends up checked when any override is missing, and e.Result is read only
            // after Ui.Failed returns false.
            if (!Ui.Failed(e))
                Ui.MWindow.ChkExplosions.IsChecked = !(bool) e.Result;

            // This flag is set whether or not the check failed.
            Ui.ControlStates.Explosions = true;
            Ui.TryEnable();
        }
    }

    /// <summary>
    /// This class keeps the same lists, workers and result rule as Explosions but selects a
    /// different set of Shells_Eff entries.
    /// </summary>
    internal static class TankHit
    {
        private static readonly List<ZipEntry> ZipEntries = new List<ZipEntry>();
        private static readonly ZipFile zipFile = new ZipFile(Folder.CurrentFolder + @"\res\packages\particles.pkg");
        private static readonly List<string> Files = new List<string>();

        /// <summary>
        /// The values are case-sensitive substrings of the entry name, so armorHit_ does not match
        /// armorhit_. Any name holding april_armorHit_ already matches armorHit_ as well.
        /// </summary>
        private static readonly List<string> Prefixes = new List<string>
                                                       {
                                                           "armorHit_",
                                                           "ricochet_",
                                                           "shellFall_",
                                                           "april_armorHit",
                                                           "april_ricochet"
                                                       };

        private static void GetFiles()
        {
            ZipEntries.Clear();
            Files.Clear();
            // Unlike in Explosions, the name is not lower-cased before the substring test.
            foreach (ZipEntry entry in zipFile.Cast<ZipEntry>()
                .Where(e => e.Name.StartsWith("particles/Shells_Eff") &&
                            Prefixes.Any(e.Name.Contains)))
            {
                ZipEntries.Add(entry);

                Files.Add(Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\" +
                          entry.Name.Replace("/", @"\"));
            }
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

        /// <summary>
        /// e.Result is false after deletion and true after extraction, as in the other classes.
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
                        if (Directory.Exists(folder) && Directory.GetFileSystemEntries(folder).Length == 0)
                        {
                            Directory.Delete(folder);
                        }
                    }
                }

                // Kind of cheating, but this works.
                directory = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\particles";

                // After the per-file pass, particles is deleted only if that pass left it empty,
                // for example when the last emptied folder was Shells_Eff itself.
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

                    List<System.Xml.XmlNode> removals = doc.DocumentElement
                        .SelectNodes("//Actions").Cast<System.Xml.XmlNode>().ToList();

                    // Every Actions element anywhere in the document loses all its children and
                    // attributes but stays in the file.
                    foreach (System.Xml.XmlNode removal in removals)
                    {
                        removal.RemoveAll();
                    }

                    using (var sw = new StreamWriter(output))
                    {
                        // Commas anywhere in the output text become periods.
                        sw.Write(Utils.FormatXml(doc.OuterXml).Replace(',', '.'));
                    }
                }
                return;
            }
            e.Result = false;
        }

        private static void worker_ToggleCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            Ui.InProgress = false;
            Ui.TryEnable();
            // Nothing is faded in when the worker failed, but the controls were already released
            // above.
            if (Ui.Failed(e)) return;

            Ui.CreateFader("TankHit", Ui.MWindow.ChkTankHit, e.Result);
        }

        private static void worker_GetState(object sender, DoWorkEventArgs e)
        {
            GetFiles();

            // The state is true only when every target exists, so the box is left unchecked only
            // in that case.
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
                Ui.MWindow.ChkTankHit.IsChecked = !(bool) e.Result;

            // This flag is set after both a failed and a successful check.
            Ui.ControlStates.TankHit = true;
            Ui.TryEnable();
        }
    }

    /// <summary>
    /// This class works on destruction files under particles/Tank and also tries to remove
    /// particles\Tank during cleanup.
    /// </summary>
    internal static class TankDestruction
    {
        private static readonly List<ZipEntry> ZipEntries = new List<ZipEntry>();
        private static readonly ZipFile zipFile = new ZipFile(Folder.CurrentFolder + @"\res\packages\particles.pkg");
        private static readonly List<string> Files = new List<string>();

        /// <summary>
        /// Each value is a case-sensitive substring test on the whole entry name.
        /// </summary>
        private static readonly List<string> Prefixes = new List<string>
                                                       {
                                                           "burnup_",
                                                           "death_crew_",
                                                           "destruction_",
                                                           "explosion_",
                                                           "fire_storm_destruction",
                                                           "fuel_",
                                                           "ram_",
                                                           "sink_",
                                                           "turret_detach_",
                                                           "turret_flying_",
                                                           "turret_touchdown_"
                                                       };

        private static void GetFiles()
        {
            ZipEntries.Clear();
            Files.Clear();
            // The path test has no trailing slash, so names such as particles/Tank/destructionX
            // also pass it.
            foreach (ZipEntry entry in zipFile.Cast<ZipEntry>()
                .Where(e => e.Name.StartsWith("particles/Tank/destruction") &&
                            Prefixes.Any(e.Name.Contains)))
            {
                ZipEntries.Add(entry);

                Files.Add(Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\" +
                          entry.Name.Replace("/", @"\"));
            }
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

        /// <summary>
        /// e.Result is false after deletion and true after extraction, because the extract branch
        /// returns early.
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
                        if (Directory.Exists(folder) && Directory.GetFileSystemEntries(folder).Length == 0)
                        {
                            Directory.Delete(folder);
                        }
                    }
                }

                // Kind of cheating, but this works.
                directory = Folder.CurrentFolder + @"\res_mods\" + App.fullVersion + @"\particles\Tank";

                // Folders are tried innermost first, particles\Tank and then particles, because
                // particles can be empty only after Tank is gone.
                if (Directory.Exists(directory) && Directory.GetFileSystemEntries(directory).Length == 0)
                {
                    Directory.Delete(directory);
                }

                // particles is tested only after its Tank child may have been removed.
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

                    List<System.Xml.XmlNode> removals = doc.DocumentElement
                        .SelectNodes("//Actions").Cast<System.Xml.XmlNode>().ToList();

                    // Each Actions element is emptied of children and attributes but kept.
                    foreach (System.Xml.XmlNode removal in removals)
                    {
                        removal.RemoveAll();
                    }

                    using (var sw = new StreamWriter(output))
                    {
                        // The file is rewritten with every comma replaced by a period.
                        sw.Write(Utils.FormatXml(doc.OuterXml).Replace(',', '.'));
                    }
                }
                return;
            }
            e.Result = false;
        }

        private static void worker_ToggleCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            Ui.InProgress = false;
            Ui.TryEnable();
            if (Ui.Failed(e)) return;

            Ui.CreateFader("TankDestruction", Ui.MWindow.ChkTankDestruction, e.Result);
        }

        private static void worker_GetState(object sender, DoWorkEventArgs e)
        {
            GetFiles();

            // Any missing target makes the state false.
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
                Ui.MWindow.ChkTankDestruction.IsChecked = !(bool) e.Result;

            // This flag is set even when the check failed.
            Ui.ControlStates.TankDestruction = true;
            Ui.TryEnable();
        }
    }
}
