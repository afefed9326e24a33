using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace Cannoli.Infrastructure
{
    [Obsolete("Use Cannoli.v5_0.Helpers.XmlSerializationHelper instead", false)]
    public static class XmlSerializationHelper
    {

        /// <summary>
        /// Use this as i_An_Instance.Serialize() from any class that is marked as Sericalizable
        /// and it will return standard xml using pascal case that uses the properties as the tagname
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_AnInstance"></param>
        /// <returns>XML</returns>
        public static string Serialize<T>(this T i_AnInstance) where T : class
        {
            if (i_AnInstance != null && typeof(T).IsSerializable)
            {
                XmlSerializer l_Serializer = new XmlSerializer(typeof(T));

                StringBuilder l_StringBuilder = new StringBuilder();
                XmlWriterSettings l_Settings = new XmlWriterSettings
                {
                    OmitXmlDeclaration = true,
                    Indent = false,
                    NewLineHandling = NewLineHandling.None,
                    NewLineOnAttributes = false
                };
                using (XmlWriter l_XmlWriter = XmlWriter.Create(l_StringBuilder, l_Settings))
                {
                    l_Serializer.Serialize(l_XmlWriter, i_AnInstance);
                }
                return l_StringBuilder.ToString();
            }

            return null;
        }

        /// <summary>
        /// Use this as i_An_Instance.Serialize() from any class that is marked as Sericalizable
        /// and it will return standard xml using pascal case that uses the properties as the tagname
        /// </summary>
        /// <param name="i_AnInstance"></param>
        /// <returns>XML</returns>
        public static string Serialize(this object i_AnInstance)
        {
            Type l_Type = i_AnInstance.GetType();
            if (l_Type.IsSerializable)
            {
                XmlSerializer l_Serializer = new XmlSerializer(l_Type);

                StringBuilder l_StringBuilder = new StringBuilder();
                XmlWriterSettings l_Settings = new XmlWriterSettings
                {
                    OmitXmlDeclaration = true,
                    Indent = false,
                    NewLineHandling = NewLineHandling.None,
                    NewLineOnAttributes = false
                };
                using (XmlWriter l_XmlWriter = XmlWriter.Create(l_StringBuilder, l_Settings))
                {
                    l_Serializer.Serialize(l_XmlWriter, i_AnInstance);
                }
                return l_StringBuilder.ToString();
            }

            return null;
        }

        /// <summary>
        /// Use this as Object.Deserialize or IN_String.Deserialize where IN_String is XML
        /// and it will take the xml that might be in a file or a file stream and create a completed object out of it
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Obj"></param>
        /// <returns></returns>
        public static T Deserialize<T>(object i_Obj) where T : class
        {
            XmlSerializer l_Serializer = new XmlSerializer(typeof(T));

            if (i_Obj is Stream)
            {
                return l_Serializer.Deserialize(i_Obj as Stream) as T;
            }

            if (i_Obj is TextReader)
            {
                return l_Serializer.Deserialize(i_Obj as TextReader) as T;
            }

            return null;
        }

        /// <summary>
        /// Use this as Object.Deserialize or IN_String.Deserialize where IN_String is XML
        /// and it will take the xml that might be in a file or a file stream and create a completed object out of it
        /// </summary>
        /// <param name="i_Obj"></param>
        /// <param name="i_Type"></param>
        /// <returns></returns>
        public static object Deserialize(object i_Obj, Type i_Type)
        {
            XmlSerializer l_Serializer = new XmlSerializer(i_Type);

            if (i_Obj is Stream)
            {
                return l_Serializer.Deserialize(i_Obj as Stream);
            }

            if (i_Obj is TextReader)
            {
                return l_Serializer.Deserialize(i_Obj as TextReader);
            }

            return null;
        }
    }
}
