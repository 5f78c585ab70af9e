/*
 * Runs the program's entry point in-process on a temporary game folder built by GameFolder, then
 * checks the files it writes and what it prints. Each test instance gets a folder path made unique
 * by a GUID, and Dispose deletes that folder with everything in it.
 */
using System;
using System.IO;
using System.Xml;
using Xunit;

namespace ModelBuilder.Tests {
    public class ProgramTests : IDisposable {
        private readonly string game = Path.Combine(Path.GetTempPath(), "modelbuilder-" + Guid.NewGuid().ToString("N"));

        public void Dispose() {
            Directory.Delete(game, true);
        }

        /// <summary>
        /// Console output is captured by swapping Console.Out, and the finally restores it even
        /// when Main throws. args goes in as the only element of the argument array, which matches
        /// Main's single string[] parameter.
        /// </summary>
        private string RunMain(params string[] args) {
            TextWriter console = Console.Out;
            StringWriter output = new StringWriter();
            Console.SetOut(output);
            try {
                typeof(Utils).Assembly.EntryPoint.Invoke(null, new object[] { args });
            } finally {
                Console.SetOut(console);
            }
            return output.ToString();
        }

        [Fact]
        public void Main_CopiesTheSetsTanksModelsAndPointsThemAtTheSet() {
            GameFolder.Create(game, "skins", "Set1");

            RunMain(game, "skins");

            string lod0 = Path.Combine(game, "res_mods", GameFolder.Version, "skins", "Set1", "germany", "G04_PzVI_Tiger_I", "normal", "lod0");
            XmlDocument model = new XmlDocument();
            model.Load(Path.Combine(lod0, "Hull.model"));
            // References move from the vehicles/ path to the set's skins/Set1/ path, and the root
            // is named after the lowercased file name.
            Assert.Equal("skins/Set1/" + GameFolder.Tank + "/normal/lod1/Hull", model.SelectSingleNode("/hull.model/parent").InnerText);
            Assert.Equal("skins/Set1/" + GameFolder.Tank + "/normal/lod0/Hull", model.SelectSingleNode("/hull.model/nodefullVisual").InnerText);

            XmlDocument visual = new XmlDocument();
            visual.Load(Path.Combine(lod0, "Hull.visual_processed"));
            XmlNode first = visual.DocumentElement.FirstChild;
            Assert.Equal("primitivesName", first.Name);
            // primitivesName is the first element and keeps the original vehicles path.
            Assert.Equal("vehicles/" + GameFolder.Tank + "/normal/lod0/Hull", first.InnerText);
            XmlNodeList textures = visual.SelectNodes("//property/Texture");
            // The set supplies only Hull_AM.dds, so only that texture is redirected.
            Assert.Equal("skins/Set1/" + GameFolder.Tank + "/Hull_AM.dds", textures[0].InnerText);
            Assert.Equal("vehicles/" + GameFolder.Tank + "/Turret_AM.dds", textures[1].InnerText);

            // Turret is only in the _hd package, which is skipped.
            Assert.False(File.Exists(Path.Combine(lod0, "Turret.model")));
        }

        [Fact]
        public void Main_ReportsMissingArgumentsAndMissingSkinsFolder() {
            GameFolder.Create(game, "skins", "Set1");

            Assert.Equal("ERROR: Not enough parameters.", RunMain(game).Trim());
            string missing = Path.Combine(game, "res_mods", GameFolder.Version, "other");
            Assert.Equal("ERROR: No texture sets found at " + missing, RunMain(game, "other").Trim());
        }

        [Fact]
        public void GameVersion_IsEmptyWhenTheVersionFolderIsAbsent() {
            Directory.CreateDirectory(game);
            File.WriteAllText(Path.Combine(game, "paths.xml"), "<root><Paths><Path>./res_mods/1.0</Path></Paths></root>");

            // paths.xml names res_mods/1.0, which does not exist here.
            Assert.Equal("", Utils.gameVersion(game));
        }
    }
}
