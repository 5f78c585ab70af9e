using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace ModelBuilder.Tests {
    /// <summary>
    /// Writes the game's packed XML format, for the tests and the stub game folder. An element has
    /// its own value and named children; a value is a nested PackedXml, a string, an sbyte, short,
    /// int or long, a float[], a bool, or a byte[] (a blob).
    /// </summary>
    public class PackedXml {
        private readonly object value;
        private readonly List<KeyValuePair<string, object>> children = new List<KeyValuePair<string, object>>();

        public PackedXml(object value = null) {
            this.value = value ?? "";
        }

        public PackedXml Add(string name, object childValue) {
            children.Add(new KeyValuePair<string, object>(name, childValue));
            return this;
        }

        /// <summary>
        /// The whole file: the header, its version byte, the table of names, then this element.
        /// </summary>
        public byte[] ToFile() {
            List<string> names = new List<string>();
            CollectNames(names);
            MemoryStream stream = new MemoryStream();
            BinaryWriter writer = new BinaryWriter(stream);
            writer.Write(0x62A14E45);
            writer.Write((byte)0);
            foreach (string name in names) {
                writer.Write(Encoding.UTF8.GetBytes(name));
                writer.Write((byte)0);
            }
            writer.Write((byte)0);
            writer.Write(ToBytes(names));
            return stream.ToArray();
        }

        private void CollectNames(List<string> names) {
            foreach (KeyValuePair<string, object> child in children) {
                if (!names.Contains(child.Key)) {
                    names.Add(child.Key);
                }
                (child.Value as PackedXml)?.CollectNames(names);
            }
        }

        private byte[] ToBytes(List<string> names) {
            MemoryStream data = new MemoryStream();
            MemoryStream stream = new MemoryStream();
            BinaryWriter writer = new BinaryWriter(stream);
            writer.Write((short)children.Count);
            writer.Write(Descriptor(value, data, names));
            foreach (KeyValuePair<string, object> child in children) {
                writer.Write((short)names.IndexOf(child.Key));
                writer.Write(Descriptor(child.Value, data, names));
            }
            writer.Write(data.ToArray());
            return stream.ToArray();
        }

        /// <summary>
        /// Appends the value to data; returns its kind in the top 4 bits and its end offset.
        /// </summary>
        private static int Descriptor(object item, MemoryStream data, List<string> names) {
            int kind = 2;
            byte[] bytes;
            if (item is PackedXml element) {
                kind = 0;
                bytes = element.ToBytes(names);
            } else if (item is string text) {
                kind = 1;
                bytes = Encoding.UTF8.GetBytes(text);
            } else if (item is sbyte tiny) {
                bytes = new[] { (byte)tiny };
            } else if (item is short small) {
                bytes = BitConverter.GetBytes(small);
            } else if (item is int number) {
                bytes = BitConverter.GetBytes(number);
            } else if (item is long big) {
                bytes = BitConverter.GetBytes(big);
            } else if (item is float[] floats) {
                kind = 3;
                bytes = floats.SelectMany(BitConverter.GetBytes).ToArray();
            } else if (item is bool flag) {
                kind = 4;
                bytes = new[] { (byte)(flag ? 1 : 0) };
            } else {
                kind = 5;
                bytes = (byte[])item;
            }
            data.Write(bytes, 0, bytes.Length);
            return kind << 28 | (int)data.Length;
        }
    }
}
