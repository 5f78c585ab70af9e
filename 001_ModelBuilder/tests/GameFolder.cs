using System.IO;
using System.IO.Compression;

namespace ModelBuilder.Tests {
    /// <summary>
    /// Builds a game folder as ModelBuilder reads it (the stub folder 001_ModelBuilder/stubs/game
    /// was written by it): paths.xml naming res_mods/0.9.0, a vehicles package holding one tank's
    /// lod0 Hull model and visual with two diffuse textures, an "_hd" package (Turret) that is
    /// skipped, and one texture set that supplies one of the two textures.
    /// </summary>
    public static class GameFolder {
        public const string Version = "0.9.0";
        public const string Tank = "germany/G04_PzVI_Tiger_I";

        public static void Create(string path, string skinsFolder, string set) {
            Directory.CreateDirectory(Path.Combine(path, "res", "packages"));
            File.WriteAllText(Path.Combine(path, "paths.xml"),
                "<!-- Stand-in for the game's paths.xml (see README) -->" +
                "<root><Paths><Path>./res_mods/" + Version + "</Path><Path>./res</Path></Paths></root>");
            Package(Path.Combine(path, "res", "packages", "vehicles_level_01.pkg"), "Hull");
            Package(Path.Combine(path, "res", "packages", "vehicles_level_01_hd.pkg"), "Turret");
            string tankDir = Path.Combine(path, "res_mods", Version, skinsFolder, set, "germany", "G04_PzVI_Tiger_I");
            Directory.CreateDirectory(tankDir);
            File.WriteAllText(Path.Combine(tankDir, "Hull_AM.dds"), "Stand-in for a texture of the set (placeholder)");
        }

        private static void Package(string file, string part) {
            string lod0 = "vehicles/" + Tank + "/normal/lod0/" + part;
            using (ZipArchive zip = ZipFile.Open(file, ZipArchiveMode.Create)) {
                Entry(zip, lod0 + ".model", new PackedXml()
                    .Add("parent", "vehicles/" + Tank + "/normal/lod1/" + part)
                    .Add("nodefullVisual", lod0));
                Entry(zip, lod0 + ".visual_processed", new PackedXml()
                    .Add("renderSet", new PackedXml()
                        .Add("geometry", new PackedXml()
                            .Add("primitiveGroup", Material(part + "_AM.dds"))
                            .Add("primitiveGroup", Material("Turret_AM.dds")))));
            }
        }

        private static PackedXml Material(string texture) {
            return new PackedXml(0).Add("material", new PackedXml()
                .Add("property", new PackedXml("diffuseMap").Add("Texture", "vehicles/" + Tank + "/" + texture)));
        }

        private static void Entry(ZipArchive zip, string name, PackedXml content) {
            byte[] bytes = content.ToFile();
            using (Stream stream = zip.CreateEntry(name).Open()) {
                stream.Write(bytes, 0, bytes.Length);
            }
        }
    }
}
