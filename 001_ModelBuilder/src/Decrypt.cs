using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;

namespace Decryptor {
    /// <summary>
    /// Reads the game's packed XML format. The caller has already read the int32 header and the
    /// byte after it. Keeps no state between calls, so one instance serves parallel workers.
    /// </summary>
    public class Decrypt {
        /// <summary>
        /// Reads the table of element names: NUL-terminated strings, closed by an empty one.
        /// </summary>
        public List<string> readDictionary(BinaryReader reader) {
            List<string> dictionary = new List<string>();
            List<byte> name = new List<byte>();
            while (true) {
                byte b = reader.ReadByte();
                if (b != 0) {
                    name.Add(b);
                    continue;
                }
                if (name.Count == 0) {
                    return dictionary;
                }
                dictionary.Add(Encoding.UTF8.GetString(name.ToArray()));
                name.Clear();
            }
        }

        /// <summary>
        /// Reads one element into element: an int16 child count, the element's own value
        /// descriptor, one (int16 name index, int32 descriptor) pair per child, then the values.
        /// A descriptor holds the value kind in its top 4 bits and the value's end offset in the
        /// element's data block in the other 28.
        /// </summary>
        public void readElement(BinaryReader reader, XmlNode element, XmlDocument doc, List<string> dictionary) {
            int childCount = reader.ReadInt16();
            int selfDescriptor = reader.ReadInt32();
            int[] names = new int[childCount];
            int[] descriptors = new int[childCount];
            for (int i = 0; i < childCount; i++) {
                names[i] = reader.ReadUInt16();
                descriptors[i] = reader.ReadInt32();
            }
            int offset = readValue(element, 0, selfDescriptor);
            for (int i = 0; i < childCount; i++) {
                XmlNode child = doc.CreateElement(dictionary[names[i]]);
                offset = readValue(child, offset, descriptors[i]);
                element.AppendChild(child);
            }

            int readValue(XmlNode node, int start, int descriptor) {
                int end = descriptor & 0x0FFFFFFF;
                int length = end - start;
                switch ((descriptor >> 28) & 0xF) {
                    case 0:
                        readElement(reader, node, doc, dictionary);
                        break;
                    case 1:
                        node.InnerText = Encoding.UTF8.GetString(reader.ReadBytes(length));
                        break;
                    case 2:
                        long number = length == 1 ? reader.ReadSByte() : length == 2 ? reader.ReadInt16() : length == 4 ? reader.ReadInt32() : length == 8 ? reader.ReadInt64() : 0;
                        node.InnerText = number.ToString(CultureInfo.InvariantCulture);
                        break;
                    case 3:
                        string[] floats = Enumerable.Range(0, length / 4).Select(n => reader.ReadSingle().ToString(CultureInfo.InvariantCulture)).ToArray();
                        if (floats.Length == 12) {
                            // A 4 x 3 matrix is written as rows row0 to row3.
                            for (int row = 0; row < 4; row++) {
                                XmlNode rowNode = doc.CreateElement("row" + row);
                                rowNode.InnerText = string.Join(" ", floats, row * 3, 3);
                                node.AppendChild(rowNode);
                            }
                        } else {
                            node.InnerText = string.Join(" ", floats);
                        }
                        break;
                    case 4:
                        node.InnerText = length == 1 && reader.ReadByte() == 1 ? "true" : "false";
                        break;
                    case 5:
                        node.InnerText = Convert.ToBase64String(reader.ReadBytes(length));
                        break;
                    default:
                        throw new FormatException("Unknown value kind in packed XML: " + ((descriptor >> 28) & 0xF));
                }
                return end;
            }
        }
    }
}
