/*
 * Converts objects to and from XML text with XmlSerializer, building a new serializer for the
 * generic type on each call. Serialization writes indented UTF-8 into a memory buffer and decodes
 * those bytes back to a string, while deserialization parses the string directly.
 */
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace Utilities
{
    /// <summary>
    /// Serializzazione XML (XmlSerializer) degli oggetti delle risposte dei servizi.
    /// </summary>
    public static class SerializationHelper
    {
        /// <summary>
        /// Restituisce l'XML (UTF-8) dell'oggetto.
        /// </summary>
        public static string XmlSerialize<T>(T obj)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(T));
            using (MemoryStream ms = new MemoryStream())
            {
                XmlWriterSettings settings = new XmlWriterSettings();
                // Passing false leaves out the byte-order mark, so the decoded string does not
                // begin with a U+FEFF character.
                settings.Encoding = new UTF8Encoding(false);
                settings.Indent = true;
                using (XmlWriter writer = XmlWriter.Create(ms, settings))
                {
                    serializer.Serialize(writer, obj);
                }
                // This runs after the writer's using block, because disposing the writer flushes
                // its buffered output into ms. Reading earlier could miss content.
                return Encoding.UTF8.GetString(ms.ToArray());
            }
        }

        /// <summary>
        /// Ricostruisce l'oggetto dal suo XML.
        /// </summary>
        public static T XmlDeserialize<T>(string xml)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(T));
            using (StringReader reader = new StringReader(xml))
            {
                return (T)serializer.Deserialize(reader);
            }
        }
    }
}
