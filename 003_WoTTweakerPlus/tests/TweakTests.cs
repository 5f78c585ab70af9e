/*
 * Tests Preload's switching of engine_config.xml and the decoding and folder pruning in
 * WoTTweakerPlus.Utils, each in its own temporary folder that the constructor creates and Dispose
 * deletes recursively. Packed input is written with ModelBuilder.Tests.PackedXml, so these tests
 * also depend on that writer matching Decrypt.
 */
using System;
using System.IO;
using System.Xml;
using ModelBuilder.Tests;
using Xunit;

namespace WoTTweakerPlus.Tests
{
    public class TweakTests : IDisposable
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), "tweaker-" + Guid.NewGuid().ToString("N"));

        public TweakTests()
        {
            Directory.CreateDirectory(folder);
        }

        public void Dispose()
        {
            Directory.Delete(folder, true);
        }

        [Fact]
        public void Preload_SwitchedOnAndOff_IsReadBack()
        {
            string file = Path.Combine(folder, "engine_config.xml");
            // The file starts with preloads off and one soundbank project preloaded.
            File.WriteAllText(file, "<engine_config.xml><entities><enforcePreloads>false</enforcePreloads></entities>" +
                                    "<soundMgr><soundbanks><project><name>guns</name><preload>true</preload></project></soundbanks></soundMgr></engine_config.xml>");

            Preload.setPreload(file, true);
            Assert.True(Preload.getPreload(file));

            Preload.setPreload(file, false);
            Assert.False(Preload.getPreload(file));
            XmlDocument doc = new XmlDocument();
            doc.Load(file);
            // Switching off is expected to leave no preload element anywhere in the file.
            Assert.Null(doc.SelectSingleNode("//preload"));
        }

        [Fact]
        public void DecodeToXML_ReadsPackedAndPlainFiles()
        {
            string packed = Path.Combine(folder, "Effect.xml");
            // ToFile writes the header value that DecodeToXML checks for, so this file takes the
            // packed branch. The int 2 is stored in four bytes and read back as "2".
            File.WriteAllBytes(packed, new PackedXml().Add("Actions", new PackedXml().Add("Spawn", 2)).ToFile());
            string plain = Path.Combine(folder, "plain.xml");
            File.WriteAllText(plain, "<plain.xml><Actions>x</Actions></plain.xml>");

            // The packed root is named after the lowercased file name, while the plain file keeps
            // its own root.
            Assert.Equal("<effect.xml><Actions><Spawn>2</Spawn></Actions></effect.xml>", Utils.DecodeToXML(packed).OuterXml);
            Assert.Equal("<plain.xml><Actions>x</Actions></plain.xml>", Utils.DecodeToXML(plain).OuterXml);
        }

        [Fact]
        public void DeleteEmptyTree_RemovesEmptyFoldersUpToButNotStopAt()
        {
            string stop = Path.Combine(folder, "version");
            Directory.CreateDirectory(Path.Combine(stop, "kept", "empty", "emptier"));
            File.WriteAllText(Path.Combine(stop, "kept", "file.txt"), "");
            Directory.CreateDirectory(Path.Combine(stop, "gone", "empty"));

            // The walk deletes emptier and then empty, and it stops at kept, which holds file.txt.
            Utils.DeleteEmptyTree(Path.Combine(stop, "kept", "empty", "emptier"), stop);
            Assert.False(Directory.Exists(Path.Combine(stop, "kept", "empty")));
            Assert.True(Directory.Exists(Path.Combine(stop, "kept")));

            Directory.Delete(Path.Combine(stop, "kept"), true);
            // With kept gone, the walk removes empty and then gone, and it stops at stop, which is
            // kept even though it is now empty.
            Utils.DeleteEmptyTree(Path.Combine(stop, "gone", "empty"), stop);
            Assert.False(Directory.Exists(Path.Combine(stop, "gone")));
            Assert.True(Directory.Exists(stop));
        }
    }
}
