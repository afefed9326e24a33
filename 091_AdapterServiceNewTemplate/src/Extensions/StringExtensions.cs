/*
 * Converts objects to and from XML strings with XmlSerializer. XmlToObject returns null for empty
 * input or on any failure, and prints the whole exception chain to the console. The ObjectToXml
 * overloads write indented XML with a declaration. The encoding-aware overload writes through
 * StringWriterWithEncoding so that the declaration names the chosen encoding, and it can place
 * comments before the root element.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

// ReSharper disable once CheckNamespace
namespace Adapter.Service.NewTemplate.Extensions
{
    /// <summary>
    /// StringWriter that reports the given encoding
    /// </summary>
    public sealed class StringWriterWithEncoding : StringWriter
    {
        /// <summary>
        /// A plain StringWriter reports UTF-16 as its Encoding, and an XmlWriter created over a
        /// TextWriter takes the declaration's encoding from that writer; overriding Encoding makes
        /// the declaration name the encoding passed here.
        /// </summary>
        public StringWriterWithEncoding(Encoding i_Encoding)
        {
            Encoding = i_Encoding;
        }

        public override Encoding Encoding { get; }
    }
    public static class StringExtensions
    {
        #region Public Methods
        /// <summary>
        /// Returns null for null or empty text and for any exception during deserialization, after
        /// DumpException prints it, so callers must null-check the result rather than catch errors.
        /// </summary>
        public static T XmlToObject<T>(this string i_Xml) where T : class
        {
            try
            {
                if (string.IsNullOrEmpty(i_Xml))
                {
                    return default(T);
                }

                var serializer = new XmlSerializer(typeof(T));

                var settings = new XmlReaderSettings();
                using (var textReader = new StringReader(i_Xml))
                {
                    using (var xmlReader = XmlReader.Create(textReader, settings))
                    {
                        return (T)serializer.Deserialize(xmlReader);
                    }
                }
            }
            catch (Exception exception)
            {
                DumpException(exception);
            }

            return default(T);
        }

        /// <summary>
        /// Prints the outer exception, then walks InnerException until null; for example, a
        /// serializer exception wrapping an XML parse error prints one outer block and one inner
        /// block.
        /// </summary>
        public static void DumpException(Exception i_Ex)
        {
            Console.WriteLine("--------- Outer Exception Data ---------");
            WriteExceptionInfo(i_Ex);
            i_Ex = i_Ex.InnerException;

            while (i_Ex != null)
            {
                Console.WriteLine("--------- Inner Exception Data ---------");
                WriteExceptionInfo(i_Ex);

                i_Ex = i_Ex.InnerException;
            }
        }

        /// <summary>
        /// A null exception prints nothing; otherwise it prints message, full type name, source,
        /// stack trace and target site, one console line each.
        /// </summary>
        public static void WriteExceptionInfo(Exception i_Ex)
        {
            if (i_Ex == null)
                return;

            Console.WriteLine("Message: {0}", i_Ex.Message);
            Console.WriteLine("Exception Type: {0}", i_Ex.GetType().FullName);
            Console.WriteLine("Source: {0}", i_Ex.Source);
            Console.WriteLine("StrackTrace: {0}", i_Ex.StackTrace);
            Console.WriteLine("TargetSite: {0}", i_Ex.TargetSite);
        }

        /// <summary>
        /// Returns null for a null value; otherwise it serializes with XmlSerializer for the static
        /// type T into an indented string that begins with an XML declaration.
        /// </summary>
        public static string ObjectToXml<T>(this T i_Value)
        {
            if (i_Value == null)
            {
                return null;
            }
            
            var serializer = new XmlSerializer(typeof(T));
            var settings = new XmlWriterSettings
            {
                Encoding = new UnicodeEncoding(false, false),
                Indent = true,
                OmitXmlDeclaration = false
            };

            using (var stringWriter = new StringWriter())
            {
                using (var xmlWriter = XmlWriter.Create(stringWriter, settings))
                {
                    serializer.Serialize(xmlWriter, i_Value);
                }
                return stringWriter.ToString();
            }
        }
        /// <summary>
        /// Each string in i_Comments becomes its own XML comment node ahead of the root element, in
        /// enumeration order; the result is still a .NET string, and i_EncodingType decides only
        /// the encoding named in the declaration.
        /// </summary>
        public static string ObjectToXml<T>(this T i_Value, Encoding i_EncodingType, IEnumerable<string> i_Comments = null)
        {
            if (i_Value == null)
            {
                return null;
            }

            var serializer = new XmlSerializer(typeof(T));
            var settings = new XmlWriterSettings
            {
                Encoding = i_EncodingType,
                Indent = true,
                OmitXmlDeclaration = false
            };

            // The writer reports i_EncodingType, which makes the declaration agree with the
            // encoding the caller intends to use when saving the text.
            using (var stringWriter = new StringWriterWithEncoding(i_EncodingType))
            {
                using (var xmlWriter = XmlWriter.Create(stringWriter, settings))
                {
                    if (i_Comments != null)
                    {
                        foreach (var item in i_Comments)
                        {
                            xmlWriter.WriteComment(item);
                        }
                    }
                    serializer.Serialize(xmlWriter, i_Value);

                }
                return stringWriter.ToString();
            }
        }
        #endregion
    }
}
