/*
 * Turns preloading on or off in a copy of the game's engine_config.xml kept under res_mods in the
 * version folder, and reports whether it is on. GetState fills the shared list of ten sound-bank
 * project names through GetResources, then reads the file with getPreload. SetState writes the
 * file through setPreload, which relies on that same list. If GetState has not run first, enabling
 * sets only enforcePreloads and adds no project preloads. When multicore is checked, the file is
 * kept and edited rather than deleted.
 */
using System;
using System.Linq;
using System.Xml;
using System.Collections.Generic;

namespace WoTTweakerPlus
{
    static class Preload
    {
        /// <summary>
        /// Filled from App.GetResourcesUnder("Multicore") only while empty, so a non-empty list is
        /// never reloaded.
        /// </summary>
        private static List<ResourceEntry> _resources = new List<ResourceEntry>();
        /// <summary>
        /// Sound-bank project names whose preload element getPreload checks and setPreload
        /// recreates; empty until GetResources runs.
        /// </summary>
        private static List<string> _nodes = new List<string>();

        private const int RequiredVersion = 420250;
        private const int RequiredVersionOverrides = 421193;
#pragma warning disable 162
        // ReSharper disable HeuristicUnreachableCode
        private const bool EnableVersionCheck = false;
        // This controls whether the version check is enabled or not
        // ReSharper restore HeuristicUnreachableCode

        private static void GetResources()
        {
            if (_resources.Count == 0)
            {
                _resources = App.GetResourcesUnder("Multicore").ToList();
            }
            // Cleared before refilling so repeated calls keep exactly ten names instead of
            // appending duplicates.
            _nodes.Clear();
            _nodes.Add("guns");
            _nodes.Add("explosions");
            _nodes.Add("GUI");
            _nodes.Add("hits");
            _nodes.Add("ingame_voice");
            _nodes.Add("objects");
            _nodes.Add("plane");
            _nodes.Add("tanks");
            _nodes.Add("turret");
            _nodes.Add("vehicles");
        }

        public static bool getPreload(string filename)
            /// Checks if preload is enabled in engine_config.xml 
        {

            bool status = true;

            var xmlDoc = new XmlDocument();
            xmlDoc.Load(filename);

            var infoNode = xmlDoc.DocumentElement.SelectSingleNode("/engine_config.xml/entities/enforcePreloads");
            // Preload starts out counted as on only if enforcePreloads reads "true" after trimming
            // whitespace.
            status = status && (infoNode.InnerText.Trim() == "true");

            // With _nodes empty the loop is skipped and only enforcePreloads decides the result;
            // each GetResources call fills it with the ten names again.
            foreach (string node in _nodes)
            {
                // Matches the project whose name child, with whitespace normalized, equals the
                // node; for example, "guns" matches a name element holding " guns ".
                infoNode =
                    xmlDoc.DocumentElement.SelectSingleNode(
                        "/engine_config.xml/soundMgr/soundbanks/project[name[normalize-space(.)=\"" + node +
                        "\"]]/preload");

                // Once status is false, && skips reading InnerText for the remaining projects, so
                // the result stays false.
                status = status && (infoNode.InnerText.Trim() == "true");
            }

            return (status);
        }

        public static void setPreload(string filename, bool state)
        /// Enables or disables preload in engine_config.xml
        {
            XmlNode xmlnode;
            XmlDocument xmlDoc = new XmlDocument();
            xmlDoc.Load(filename);

            xmlnode = xmlDoc.DocumentElement.SelectSingleNode("/engine_config.xml/entities/enforcePreloads");
            xmlnode.InnerText = state ? "true" : "false";

            // Every project's preload element is removed first, including projects not in _nodes.
            // Disabling leaves none, and enabling ends with one per listed project.
            foreach (XmlNode node in xmlDoc.DocumentElement.SelectNodes("/engine_config.xml/soundMgr/soundbanks/project/preload"))
            {
                node.ParentNode.RemoveChild(node);
            }

            if (state)
            {
                // add preload to each project
                foreach (string node in _nodes)
                {
                    XmlNode currentNode =
                    xmlDoc.DocumentElement.SelectSingleNode(
                        "/engine_config.xml/soundMgr/soundbanks/project[name[normalize-space(.)=\"" + node + "\"]]"); ;
                    XmlElement prelnode = xmlDoc.CreateElement("preload");
                    prelnode.InnerText = "true";
                    currentNode.AppendChild(prelnode);
                }
            }
            xmlDoc.Save(filename);
        }

        public static bool SetState(bool enable)
        {
            string filename = Folder.CurrentFolder + "\\res_mods\\" + App.VersionFolder() + "\\engine_config.xml";
            // InProgress stays raised while the file is rewritten and is cleared before TryEnable
            // runs.
            Ui.InProgress = true;
            if (enable)
            {
                // On each enable, the file is rebuilt from the decoded res copy, which replaces
                // earlier edits in res_mods. This is why multicore is applied again afterwards.
                Utils.DecodeToFolder(Folder.CurrentFolder + "\\res\\engine_config.xml",
                    Folder.CurrentFolder + "\\res_mods\\" + App.VersionFolder() + "\\engine_config.xml");

                setPreload(filename, true);

                if (Ui.MWindow.ChkMulticore.IsChecked.Value)
                { Multicore.setMulticore(filename, true); }

                Ui.CreateFader("Preload", Ui.MWindow.ChkPreload, enable, "MulticoreOff", "MulticoreOn", 105);
            }
            else
            {
                // With multicore checked, the file still holds multicore settings, so only preload
                // is switched off; otherwise the file is deleted.
                if (Ui.MWindow.ChkMulticore.IsChecked.Value)
                    {setPreload(filename, false); }
                else
                    { System.IO.File.Delete(filename); }

                Ui.CreateFader("Preload", Ui.MWindow.ChkPreload, enable, "MulticoreOff", "MulticoreOn", 105);
            }
            Ui.InProgress = false;

            Ui.TryEnable();
            return true;
        }

        public static void GetState()
        {
            string filename = Folder.CurrentFolder + "\\res_mods\\" + App.VersionFolder() + "\\engine_config.xml";
            GetResources();
            // A missing file counts as off, and && keeps getPreload from loading a file that does
            // not exist.
            var isEnabled = System.IO.File.Exists(filename) && (getPreload(filename));
            Ui.MWindow.ChkPreload.IsChecked = isEnabled;
            // Records that the preload state has been read before TryEnable runs.
            Ui.ControlStates.Preload = true;
            Ui.TryEnable();
        }

    }
}
