/*
 * Turns objects into XML text and back with XmlSerializer, and prints exception chains to the
 * console. XmlToObject parses a string into an object; on any failure it prints the exception
 * through DumpException and returns null instead of throwing. The two ObjectToXml overloads write
 * indented XML with a declaration into an in-memory string. The second one also lets the caller
 * choose the encoding named in the declaration, using StringWriterWithEncoding, and can put XML
 * comments before the root element.
 */
using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace Adapter.Service.Favorites.Extensions
{
    /// <summary>
    /// StringWriter whose Encoding property reports the encoding passed in, so an XmlWriter writing
    /// to it names that encoding in the XML declaration even though the text is held as a .NET
    /// string.
    /// </summary>
    public sealed class StringWriterWithEncoding : StringWriter
    {
        public StringWriterWithEncoding(Encoding i_Encoding)
        {
            Encoding = i_Encoding;
        }

        public override Encoding Encoding { get; }
    }

    public static class StringExtensions
    {
        /// <summary>
        /// Returns null for null or empty input. Anything thrown by the serializer, such as
        /// malformed XML or a root element that does not match T, is caught and dumped, and null is
        /// returned; default(T) is null because T is constrained to a class.
        /// </summary>
        public static T XmlToObject<T>(this string i_Xml) where T : class
        {
            try
            {
                if (string.IsNullOrEmpty(i_Xml)) return null;

                var serializer = new XmlSerializer(typeof(T));
                var settings = new XmlReaderSettings();

                using (var textReader = new StringReader(i_Xml))
                {
                    using (var xmlReader = XmlReader.Create(textReader, settings))
                    {
                        return (T) serializer.Deserialize(xmlReader);
                    }
                }
            }

            catch (Exception e)
            {
                // Leave this in to figure out why the app is dying in release mode.
                DumpException(e);
            }
            return default(T);
        }

        /// <summary>
        /// Prints the outer exception, then follows InnerException one level at a time, each under
        /// its own header, until the chain ends.
        /// </summary>
        public static void DumpException(Exception i_Ex)
        {
            Console.WriteLine(@"--------- Outer Exception Data ---------");
            WriteExceptionInfo(i_Ex);
            i_Ex = i_Ex.InnerException;
            while (i_Ex != null)
            {
                Console.WriteLine(@"--------- Inner Exception Data ---------");
                WriteExceptionInfo(i_Ex);
                i_Ex = i_Ex.InnerException;
            }
        }

        /// <summary>
        /// Writes nothing when given null.
        /// </summary>
        public static void WriteExceptionInfo(Exception i_Ex)
        {
            if (i_Ex == null) return;
            Console.WriteLine(@"Message: {0}", i_Ex.Message);
            Console.WriteLine(@"Exception Type: {0}", i_Ex.GetType().FullName);
            Console.WriteLine(@"Source: {0}", i_Ex.Source);
            Console.WriteLine(@"StrackTrace: {0}", i_Ex.StackTrace);
            Console.WriteLine(@"TargetSite: {0}", i_Ex.TargetSite);
        }

        /// <summary>
        /// A null value gives null rather than an empty document. The declared encoding comes from
        /// the plain StringWriter, which reports UTF-16.
        /// </summary>
        public static string ObjectToXml<T>(this T i_Value)
        {
            // NOTE: This could easily not work if value if not a serializable type
            if (i_Value == null) return null;

            // Encode the string
            var serializer = new XmlSerializer(typeof(T));
            var settings = new XmlWriterSettings
            {
                Encoding = new UnicodeEncoding(false, false), // no BOM in a .NET string
                Indent = true,
                OmitXmlDeclaration = false
            };

            using (var textWriter = new StringWriter())
            {
                using (var xmlWriter = XmlWriter.Create(textWriter, settings))
                {
                    serializer.Serialize(xmlWriter, i_Value);
                }
                // ToString runs only after the XmlWriter has been disposed, because disposing it
                // flushes any buffered output into the StringWriter.
                return textWriter.ToString();
            }
        }

        /// <summary>
        /// Each entry in i_Comments becomes its own XML comment, written after the declaration and
        /// before the serialized root element; null writes none. As in the other overload, the
        /// string is read after the XmlWriter is disposed.
        /// </summary>
        public static String ObjectToXml<T>(this T i_Value, Encoding i_EncodingType,
            System.Collections.Generic.IEnumerable<string> i_Comments = null)
        {
            // NOTE: This could easily not work if value if not a serializable type
            if (i_Value == null) return null;

            var serializer = new XmlSerializer(typeof(T));
            var settings = new XmlWriterSettings
            {
                Encoding = i_EncodingType,
                Indent = true,
                OmitXmlDeclaration = false
            };

            using (var textWriter = new StringWriterWithEncoding(i_EncodingType))
            {
                using (XmlWriter xmlWriter = XmlWriter.Create(textWriter, settings))
                {
                    if (i_Comments != null)
                    {
                        foreach (var comment in i_Comments)
                        {
                            xmlWriter.WriteComment(comment);
                        }
                    }

                    serializer.Serialize(xmlWriter, i_Value);
                }

                return textWriter.ToString();
            }
        }
    }
}
