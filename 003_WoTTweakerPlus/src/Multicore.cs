/*
 * Sets jobSystem/enabled in an engine config XML file to true or false and saves the file in
 * place.
 */
using System.Xml;

namespace WoTTweakerPlus
{
    internal static class Multicore
    {
        public static void setMulticore(string filename, bool state)
        /// Enables or disables the multicore job system in engine_config.xml
        {
            XmlDocument xmlDoc = new XmlDocument();
            xmlDoc.Load(filename);

            // This path needs a root named engine_config.xml; if the node is absent, the next line
            // throws.
            XmlNode xmlnode = xmlDoc.DocumentElement.SelectSingleNode("/engine_config.xml/jobSystem/enabled");
            xmlnode.InnerText = state ? "true" : "false";

            xmlDoc.Save(filename);
        }
    }
}
