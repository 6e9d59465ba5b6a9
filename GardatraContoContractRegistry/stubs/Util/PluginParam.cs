// Stand-in for Gardatra.Util.PluginParam of the absent host libraries: reads a plug-in's stored parameter XML.
using System.Data;
using System.IO;

namespace Gardatra.Util
{
    public static class PluginParam
    {
        /// <summary>
        /// Loads XML written by DataSet.WriteXml (with or without the inline schema) into the existing typed
        /// data set, appending rows as DataSet.ReadXml does. Empty or malformed text throws.
        /// </summary>
        public static void ReadXml(DataSet dataSet, string xml)
        {
            using (StringReader reader = new StringReader(xml))
            {
                dataSet.ReadXml(reader, XmlReadMode.IgnoreSchema);
            }
        }
    }
}
