/*
 * Converts objects to and from XML text with XmlSerializer. ToObject reads a string into an
 * object. If anything throws, it prints the exception through DumpException and WriteExceptionInfo
 * and returns null instead of throwing. Both ToXml overloads write indented XML with a declaration
 * into a string. The second overload also writes comments ahead of the root element and uses
 * StringWriterWithEncoding, so the declaration names the requested encoding.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace ConfigServerBridge.BaseExtensions
{
    /// <summary>
    /// An XmlWriter built over a TextWriter takes the encoding named in its declaration from the
    /// writer's Encoding. Overriding it here makes ToXml declare the caller's encoding instead of
    /// StringWriter's UTF-16, while the output is still an ordinary .NET string.
    /// </summary>
    public sealed class StringWriterWithEncoding : StringWriter
    {
        private readonly Encoding encoding;

        public StringWriterWithEncoding(Encoding encoding)
        {
            this.encoding = encoding;
        }

        public override Encoding Encoding
        {
            get { return encoding; }
        }
    }

    public static class StringExtensions
    {
        public static T ToObject<T>(this string xml) where T : class
        {
            try
            {
                // Null or empty input returns null before a serializer is built, which is the same
                // result a parse failure gives.
                if (String.IsNullOrEmpty(xml))
                    return null;

                XmlSerializer x = new XmlSerializer(typeof(T));
                XmlReaderSettings xrSettings = new XmlReaderSettings();

                using (StringReader stringReader = new StringReader(xml))
                using (XmlReader xmlReader = XmlReader.Create(stringReader, xrSettings))
                    return (T)x.Deserialize(xmlReader);
            }
            catch (System.Exception ex)
            {
                DumpException(ex);
            }
            return null;
        }

        public static void DumpException(Exception ex)
        {
            Console.WriteLine("--------- Outer Exception Data ---------");
            WriteExceptionInfo(ex);

            // Only one inner level is printed, so an exception nested deeper than that is not
            // shown.
            ex = ex.InnerException;
            if (ex != null)
            {
                Console.WriteLine("--------- Inner Exception Data ---------");
                WriteExceptionInfo(ex);
            }
        }

        public static void WriteExceptionInfo(Exception ex)
        {
            if (ex != null)
            {
                Console.WriteLine("Message: {0}", ex.Message);
                Console.WriteLine("Exception Type: {0}", ex.GetType().FullName);
                Console.WriteLine("Source: {0}", ex.Source);
                Console.WriteLine("StrackTrace: {0}", ex.StackTrace);
                Console.WriteLine("TargetSite: {0}", ex.TargetSite);
            }
        }

        public static string ToXml<T>(this T value)
        {
            if (value == null)
                return null;

            XmlSerializer xmlser = new XmlSerializer(typeof(T));
            XmlWriterSettings xws = new XmlWriterSettings();
            xws.Encoding = new UnicodeEncoding(false, false);
            xws.Indent = true;
            xws.OmitXmlDeclaration = false;

            using (StringWriter stringWriter = new StringWriter())
            {
                using (XmlWriter xmlWriter = XmlWriter.Create(stringWriter, xws))
                {
                    xmlser.Serialize(xmlWriter, value);
                }
                return stringWriter.ToString();
            }
        }

        public static string ToXml<T>(this T value, Encoding encodingType, IEnumerable<string> comments)
        {
            if (value == null)
                return null;

            XmlSerializer xmlser = new XmlSerializer(typeof(T));
            XmlWriterSettings xws = new XmlWriterSettings();
            xws.Encoding = encodingType;
            xws.Indent = true;
            xws.OmitXmlDeclaration = false;

            using (var stringWriter = new StringWriterWithEncoding(encodingType))
            {
                using (XmlWriter xmlWriter = XmlWriter.Create(stringWriter, xws))
                {
                    // Comments are written before Serialize, so they land after the declaration
                    // and ahead of the root element. A null comments sequence throws here, because
                    // foreach needs a non-null source.
                    foreach (var comment in comments)
                    {
                        xmlWriter.WriteComment(comment);
                    }

                    xmlser.Serialize(xmlWriter, value);
                }
                return stringWriter.ToString();
            }
        }
    }
}
