using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace WoTTweakerPlus
{
    internal static class Intro
    {
        private static List<ResourceEntry> _resources = new List<ResourceEntry>();

        private static void GetResources()
        {
            if (_resources.Count == 0)
            {
                _resources = App.GetResourcesUnder("Intro").ToList();
            }
        }

        /// <summary>
        /// Runs on the calling thread, so the progress flag is cleared again before the method
        /// returns.
        /// </summary>
        public static bool SetState(bool enable)
        {
            string file = Folder.CurrentFolder + @"\res_mods\" + App.VersionFolder() + @"\scripts\client\gui\mods\mod_SkipIntro.pyc";
            Ui.InProgress = true;
            if (enable)
            {
                File.Delete(file);
                // Deletes the now-empty mods folders up to, but not past, the version folder.
                Utils.DeleteEmptyTree(Folder.CurrentFolder + @"\res_mods\" + App.VersionFolder() + @"\scripts\client\gui\mods",
                                Folder.CurrentFolder + @"\res_mods\" + App.VersionFolder());
            }
            else
            {
                Directory.CreateDirectory(Path.GetDirectoryName(file));
                App.ExtractResource(file, "WoTTweakerPlus.Resources.Intro.SkipIntro.pyc", false);
            }
            Ui.InProgress = false;
            Ui.TryEnable();
            Ui.CreateFader("Intro", Ui.MWindow.ChkIntro, !enable);
            return true;
        }

        public static void GetState()
        {
            string file = Folder.CurrentFolder + @"\res_mods\" + App.VersionFolder() + @"\scripts\client\gui\mods\mod_SkipIntro.pyc";
            GetResources();
            // Throws if the embedded Intro resources contain no SkipIntro.pyc entry.
            ResourceEntry entry = _resources.Where(x => x.Name == "SkipIntro.pyc").ToList()[0];
            // Counted as installed only when the file's size matches the embedded copy.
            bool result = File.Exists(file) && new FileInfo(file).Length == entry.Size;
            Ui.MWindow.ChkIntro.IsChecked = !result;
            Ui.ControlStates.Intro = true;
            Ui.TryEnable();
        }
    }
}
