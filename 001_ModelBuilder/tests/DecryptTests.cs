/*
 * Checks that Decrypt reads back exactly what PackedXml writes, so the writer and the reader must
 * change together. Read turns a PackedXml into file bytes, skips the int32 header and the byte
 * after it as readElement expects, reads the name table, then reads the root element into a
 * detached "root" node.
 */
using System.IO;
using System.Xml;
using Decryptor;
using Xunit;

namespace ModelBuilder.Tests {
    public class DecryptTests {
        private static XmlNode Read(PackedXml packed) {
            BinaryReader reader = new BinaryReader(new MemoryStream(packed.ToFile()));
            reader.ReadInt32();
            reader.ReadSByte();
            Decrypt decrypt = new Decrypt();
            XmlDocument doc = new XmlDocument();
            XmlNode root = doc.CreateElement("root");
            // readDictionary runs first, as an argument, and leaves the reader at the element's
            // child count.
            decrypt.readElement(reader, root, doc, decrypt.readDictionary(reader));
            return root;
        }

        [Fact]
        public void ReadElement_ReadsEachValueKind() {
            // Each value's CLR type picks its kind and width in PackedXml. For example, the sbyte
            // is one byte that ReadSByte returns as -5, and the 12 floats become row0 to row3,
            // with row3 holding 4 5 6.
            XmlNode root = Read(new PackedXml("self")
                .Add("text", "a b")
                .Add("tiny", (sbyte)-5)
                .Add("small", (short)300)
                .Add("number", 70000)
                .Add("big", 5000000000L)
                .Add("floats", new[] { 1.5f, -2f })
                .Add("matrix", new[] { 1f, 0, 0, 0, 1, 0, 0, 0, 1, 4, 5, 6 })
                .Add("yes", true)
                .Add("no", false)
                .Add("blob", new byte[] { 1, 2, 3 }));

            Assert.Equal("self", root.FirstChild.Value);
            Assert.Equal("a b", root["text"].InnerText);
            Assert.Equal("-5", root["tiny"].InnerText);
            Assert.Equal("300", root["small"].InnerText);
            Assert.Equal("70000", root["number"].InnerText);
            Assert.Equal("5000000000", root["big"].InnerText);
            Assert.Equal("1.5 -2", root["floats"].InnerText);
            Assert.Equal("4 5 6", root["matrix"]["row3"].InnerText);
            Assert.Equal("true", root["yes"].InnerText);
            Assert.Equal("false", root["no"].InnerText);
            Assert.Equal("AQID", root["blob"].InnerText);
        }

        [Fact]
        public void ReadElement_ReadsNestedElementsAndTheValuesAfterThem() {
            // The nested elements' end offsets must leave the reader where "after" begins, or its
            // text is misread.
            XmlNode root = Read(new PackedXml()
                .Add("outer", new PackedXml(7).Add("inner", new PackedXml("deep").Add("leaf", "x")))
                .Add("after", "y"));

            Assert.Equal("<outer>7<inner>deep<leaf>x</leaf></inner></outer><after>y</after>", root.InnerXml);
        }
    }
}
