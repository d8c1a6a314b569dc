/*
 * Holds app-wide static values together with two XmlSerializer string helpers. SerializeToXML
 * writes any object by its runtime type, and DeserializeSerializeXml reads such text back as T.
 */
using System.IO;
using System.Xml.Serialization;
namespace TimerStopWatch.ViewModels
{
    public static class Settings2
    {
        /// <summary>
        /// Shared by every ZennelixSettings through its read-only IsFree.
        /// </summary>
        public static bool IsFree = false;
        /// <summary>
        /// ZennelixSettings.TrialCount is a separate instance property and is not linked to this
        /// field.
        /// </summary>
        public static int TrialCount = 20;
    }
    public static class Extensions
    {
        public static T DeserializeSerializeXml<T>(this string XML) where T : class
        {
            var serializer = new XmlSerializer(typeof(T));
            var reader = new StringReader(XML);
            return serializer.Deserialize(reader) as T;
        }

        public static string SerializeToXML(this object obj)
        {
            // Using the runtime type means a derived object is written with its own members. A
            // null obj throws at GetType.
            var serializer = new XmlSerializer(obj.GetType());
            var writer = new StringWriter();
            serializer.Serialize(writer, obj);
            return writer.ToString();
        }
    }
}
