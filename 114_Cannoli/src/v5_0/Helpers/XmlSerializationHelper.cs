using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace Cannoli.v5_0.Helpers
{
    /// <summary>
    /// Helps with serialize/deserialize of view models and other objects
    /// </summary>
    public static class XmlSerializationHelper
    {
        /// <summary>
        /// Serialize the object to an XML document. The type must be marked serializable.
        /// </summary>
        /// <typeparam name="T"> </typeparam>
        /// <param name="i_AnInstance"> </param>
        /// <returns> </returns>
        public static string? Serialize<T>(this T i_AnInstance) where T : class
        {
            // A null instance yields null instead of an exception.
            if (i_AnInstance == null) return null;
            // Only types marked [Serializable] are written; any other type yields null rather than
            // XML.
            if (!typeof(T).IsSerializable) return null;

            XmlSerializer serializer = new XmlSerializer(typeof(T));
            StringBuilder builder = new StringBuilder();
            // No declaration, indentation or line breaks, so the result is a single-line XML
            // fragment.
            XmlWriterSettings settings = new XmlWriterSettings
            {
                OmitXmlDeclaration = true,
                Indent = false,
                NewLineHandling = NewLineHandling.None,
                NewLineOnAttributes = false
            };
            // Disposing the writer flushes it into the builder; reading the builder before that
            // point could miss content.
            using (XmlWriter writer = XmlWriter.Create(builder, settings))
            {
                serializer.Serialize(writer, i_AnInstance);
            }

            return builder.ToString();
        }
        /// <summary>
        /// Serializes the specified instance to a string
        /// </summary>
        /// <param name="i_AnInstance">An instance.</param>
        /// <returns></returns>
        public static string? Serialize(this object i_AnInstance)
        {
            // The runtime type is used, so a derived instance is written with its own members. A
            // null instance fails here because GetType is called on it.
            Type type = i_AnInstance.GetType();

            if (!type.IsSerializable) return null;

            XmlSerializer serializer = new XmlSerializer(type);
            StringBuilder builder = new StringBuilder();
            XmlWriterSettings settings = new XmlWriterSettings
            {
                OmitXmlDeclaration = true,
                Indent = false,
                NewLineHandling = NewLineHandling.None,
                NewLineOnAttributes = false
            };
            using (XmlWriter writer = XmlWriter.Create(builder, settings))
            {
                serializer.Serialize(writer, i_AnInstance);
            }

            return builder.ToString();
        }
        /// <summary>
        /// Deserialize the XML document to the instance. The type must be marked serializable.
        /// </summary>
        /// <typeparam name="T"> </typeparam>
        /// <param name="i_Obj"> </param>
        /// <returns> </returns>
        public static T? Deserialize<T>(object i_Obj) where T : class
        {
            XmlSerializer serializer = new XmlSerializer(typeof(T));

            if (i_Obj is Stream stream)
            {
                // If the root element maps to something other than T, the "as" cast yields null.
                return serializer.Deserialize(stream) as T;
            }
            if (i_Obj is TextReader reader)
            {
                return serializer.Deserialize(reader) as T;
            }
            // Input that is neither a Stream nor a TextReader, including a string of XML, is not
            // parsed; T is a class, so this is null.
            return default(T);
        }
        /// <summary>
        /// Deserialize the XML document to the instance.
        /// </summary>
        /// <param name="i_Obj"> </param>
        /// <param name="i_Type"> </param>
        /// <returns> </returns>
        public static object? Deserialize(object i_Obj, Type i_Type)
        {
            // As above, only a Stream or a TextReader is read; anything else gives null.
            XmlSerializer serializer = new XmlSerializer(i_Type);
            if (i_Obj is Stream stream)
            {
                return serializer.Deserialize(stream);
            }
            if (i_Obj is TextReader reader)
            {
                return serializer.Deserialize(reader);
            }
            return null;
        }
    }
}
