using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml.Serialization;

namespace Adapter.Service.FolderExplorer.Extensions
{
	public static class StringExtensions
	{
		/// <summary>
		/// Deserializes the given xml to an object of type T
		/// </summary>
		/// <typeparam name="T"></typeparam>
		/// <returns></returns>
		public static T XmlToObject<T>(this string i_Xml)
			where T : class
		{
			// Any failure while parsing or deserializing is swallowed here: it is written to the
			// console and the caller gets null, so null can mean empty input or bad XML.
			try
			{
				// Null or empty input returns null without building a serializer.
				if (string.IsNullOrEmpty(i_Xml))
				{
					return default(T);
				}

				var serializer = new XmlSerializer(typeof(T));
				var settings = new System.Xml.XmlReaderSettings();

				using (StringReader textReader = new StringReader(i_Xml))
				{
					// The reader uses default settings; the same XML string always gives the same
					// result here.
					using (var xmlReader = System.Xml.XmlReader.Create(textReader, settings))
					{
						return (T)serializer.Deserialize(xmlReader);
					}
				}
			}
			catch (Exception ex)
			{
				DumpException(ex);
			}

			return default(T);
		}

		/// <summary>
		/// Dumps an exception with all the details.
		/// </summary>
		/// <param name="i_Ex"></param>
		public static void DumpException(Exception i_Ex)
		{
			// Writes the outer exception first, then walks the InnerException chain until it ends,
			// printing each level in order.
			System.Console.WriteLine("--------- Outer Exception Data ---------");
			WriteExceptionInfo(i_Ex);
			i_Ex = i_Ex.InnerException;
			while (i_Ex != null)
			{
				System.Console.WriteLine("--------- Inner Exception Data ---------");
				WriteExceptionInfo(i_Ex);
				i_Ex = i_Ex.InnerException;
			}
		}

		/// <summary>
		/// Writes information about the given exception.
		/// </summary>
		/// <param name="i_Ex"></param>
		public static void WriteExceptionInfo(Exception i_Ex)
		{
			// A null exception writes nothing, so callers may pass InnerException directly.
			if (i_Ex == null)
			{
				return;
			}

			System.Console.WriteLine("Message: {0}", i_Ex.Message);
			System.Console.WriteLine("Exception Type: {0}", i_Ex.GetType().FullName);
			System.Console.WriteLine("Source: {0}", i_Ex.Source);
			System.Console.WriteLine("StrackTrace: {0}", i_Ex.StackTrace);
			System.Console.WriteLine("TargetSite: {0}", i_Ex.TargetSite);
		}

		/// <summary>
		/// Serializes the given value to an xml string
		/// </summary>
		/// <typeparam name="T"></typeparam>
		/// <returns></returns>
		public static string ObjectToXml<T>(this T i_Value)
		{
			// Null input gives null rather than an empty document.
			if (i_Value == null) { return null; }

			XmlSerializer serializer = new XmlSerializer(typeof(T));
			System.Xml.XmlWriterSettings xmlWriterSettings = new System.Xml.XmlWriterSettings()
			{
				Encoding = new UnicodeEncoding(false, false), // no BOM in a .NET string
				Indent = true,
				OmitXmlDeclaration = false
			};
			// A StringWriter always reports UTF-16, so the declaration says utf-16 whatever
			// Encoding was set above.
			using (StringWriter textWriter = new StringWriter())
			{
				using (System.Xml.XmlWriter xmlWriter = System.Xml.XmlWriter.Create(textWriter, xmlWriterSettings))
				{
					serializer.Serialize(xmlWriter, i_Value);
				}
				return textWriter.ToString();
			}
		}

		/// <summary>
		/// Serializes the given value to an xml string
		/// </summary>
		/// <typeparam name="T"></typeparam>
		/// <returns></returns>
		public static string ObjectToXml<T>(this T i_Value, Encoding i_EncodingType, IEnumerable<string> i_Comments = null)
		{
			if (i_Value == null) { return null; }

			XmlSerializer serializer = new XmlSerializer(typeof(T));
			System.Xml.XmlWriterSettings xmlWriterSettings = new System.Xml.XmlWriterSettings()
			{
				Encoding = i_EncodingType,
				Indent = true,
				OmitXmlDeclaration = false
			};

			// StringWriterWithEncoding is used so the declaration names the encoding that was
			// passed in, not UTF-16.
			using (StringWriterWithEncoding textWriter = new StringWriterWithEncoding(i_EncodingType))
			{
				using (System.Xml.XmlWriter xmlWriter = System.Xml.XmlWriter.Create(textWriter, xmlWriterSettings))
				{
					// Comments are written before the root element, so they appear between the
					// declaration and the serialized object.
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
