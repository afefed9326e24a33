/*
 * Converts between objects and XML text with XmlSerializer, and writes exception details to the
 * console. XmlToObject catches every failure, logs the whole inner-exception chain through
 * DumpException and WriteExceptionInfo, and returns null. Both ObjectToXml overloads produce
 * indented XML with a declaration; the second lets the caller choose the encoding and add leading
 * comments.
 */
namespace Adapter.Service.Recent.Extensions
{
	using System;
	using System.Collections.Generic;
	using System.IO;
	using System.Text;
	using System.Xml;
	using System.Xml.Serialization;

	public static class StringExtensions {
		public static T XmlToObject<T>(this string xml) where T : class {
			try {
				// Null or empty input returns null before any serializer is built.
				if (string.IsNullOrEmpty(xml)) {
					return null;
				}

				XmlSerializer serializer = new XmlSerializer(typeof(T));
				XmlReaderSettings settings = new XmlReaderSettings();

				using (StringReader textReader = new StringReader(xml)) {
					using (XmlReader xmlReader = XmlReader.Create(textReader, settings)) {
						return (T)serializer.Deserialize(xmlReader);
					}
				}
			} catch (Exception exception) {
				// Failures such as malformed XML or a root element that doesn't match T end here,
				// and the method then falls through to return null.
				DumpException(exception);
			}

			return null;
		}

		/// <summary>
		/// Dumps the exception.
		/// </summary>
		/// <param name="ex">The ex.</param>
		public static void DumpException(Exception ex) {
			Console.WriteLine("--------- Outer Exception Data ---------");
			WriteExceptionInfo(ex);

			// The walk starts at the first inner exception, so an exception that wraps one inner
			// exception prints one outer block and one inner block.
			ex = ex.InnerException;
			while (ex != null) {
				Console.WriteLine("--------- Inner Exception Data ---------");
				WriteExceptionInfo(ex);
				ex = ex.InnerException;
			}
		}

		/// <summary>
		/// Writes the exception info.
		/// </summary>
		/// <param name="ex">The ex.</param>
		public static void WriteExceptionInfo(Exception ex) {
			if (ex == null) {
				return;
			}

			Console.WriteLine("Message: {0}", ex.Message);
			Console.WriteLine("Exception Type: {0}", ex.GetType().FullName);
			Console.WriteLine("Source: {0}", ex.Source);
			Console.WriteLine("StrackTrace: {0}", ex.StackTrace);
			Console.WriteLine("TargetSite: {0}", ex.TargetSite);
		}

		public static string ObjectToXml<T>(this T value) {
			if (value == null) {
				return null;
			}

			XmlSerializer serializer = new XmlSerializer(typeof(T));

			XmlWriterSettings settings = new XmlWriterSettings {
				Encoding = new UnicodeEncoding(false, false),
				Indent = true,
				OmitXmlDeclaration = false
			};

			using (StringWriter textWriter = new StringWriter()) {
				using (XmlWriter xmlWriter = XmlWriter.Create(textWriter, settings)) {
					serializer.Serialize(xmlWriter, value);
				}

				// The text is read only after the inner using has disposed the XmlWriter, which
				// flushes its buffered output into the StringWriter.
				return textWriter.ToString();
			}
		}

		public static string ObjectToXml<T>(this T i_Value, Encoding i_EncodingType, IEnumerable<string> i_Comments = null) {
			if (i_Value == null) {
				return null;
			}

			XmlSerializer serializer = new XmlSerializer(typeof(T));

			XmlWriterSettings settings = new XmlWriterSettings {
				Encoding = i_EncodingType,
				Indent = true,
				OmitXmlDeclaration = false
			};

			// The XML declaration takes its encoding from this writer, so it names i_EncodingType
			// instead of StringWriter's UTF-16.
			using (StringWriterWithEncoding textWriter = new StringWriterWithEncoding(i_EncodingType)) {
				using (XmlWriter xmlWriter = XmlWriter.Create(textWriter, settings)) {
					if (i_Comments != null) {
						foreach (string comment in i_Comments) {
							// The comments are written before Serialize, so they fall between the
							// declaration and the root element.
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
