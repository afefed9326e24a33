using System;
using System.Globalization;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;
using System.Xml.Serialization;

namespace CyteTix.Extensions
{
  public static partial class StringExtensions
  {
    /// <summary>
    ///   An extension of string.Contains allowing look for ToCheck in i_Source
    /// </summary>
    /// <param name="i_Source">The text string.</param>
    /// <param name="i_ToCheck">What to look for.</param>
    /// <param name="i_Comp">String Comparison type used to check</param>
    /// <returns>True if the text is found, false if not.</returns>
    public static bool Contains(this string i_Source, string i_ToCheck, StringComparison i_Comp)
    {
      // A null source or a null search string gives false instead of throwing.
      if ((i_Source == null) || (i_ToCheck == null)) return false;

      return i_Source.IndexOf(i_ToCheck, i_Comp) >= 0;
    }

    /// <summary>
    ///   Replaces Culture items with actual culture names
    ///   Culture.Name (US)
    ///   Culture.LongName (en_US)
    /// </summary>
    /// <param name="i_String">The string to translate and replace terms</param>
    /// <param name="i_CultureInfo">The culture information.</param>
    /// <returns>string with culture terms replaced</returns>
    /// <remarks>
    ///   http://msdn.microsoft.com/en-us/library/system.globalization.cultureinfo%28v=VS.90%29.aspx
    /// </remarks>
    public static string DeTokenize(this string i_String, CultureInfo i_CultureInfo)
    {
      // The name uses a hyphen, as in en-US.
      var cultureName = i_CultureInfo.Name;

      // Use culture name with _ instead of culture name with -
      var cultureLongName = i_CultureInfo.TextInfo.CultureName;

      // hack: Default HK to mainland, no zh-HK mapping currently exists
      cultureLongName = cultureLongName.Equals("zh-HK") ? "zh-CN" : cultureLongName;

      // The token braces are passed as a regex, and the replacement text is not escaped, so a "$"
      // in a culture name would be read as a substitution.
      var replacedString = Regex.Replace(i_String, "{Culture.Name}", cultureName, RegexOptions.IgnoreCase);
      replacedString = Regex.Replace(replacedString, "{Culture.LongName}", cultureLongName, RegexOptions.IgnoreCase);
      return replacedString;
    }

    /// <summary>
    ///   This just saves us again from the name checks...avoids having to know object space by calling string.IsNullOrEmpty
    /// </summary>
    /// <param name="i_Source">The parent object.</param>
    /// <returns>If the Source is null or if the source's length is zero.</returns>
    public static bool IsNullOrEmpty(this string i_Source)
    {
      return string.IsNullOrEmpty(i_Source);
    }

    public static bool IsUrl(this string i_Src)
    {
      // Only absolute, well-formed URIs count; relative paths give false.
      return Uri.IsWellFormedUriString(i_Src, UriKind.Absolute);
    }

    public static T XmlToObject<T>(this string xml) where T : class
    {
      try
      {
        // Empty input and any parse failure both return null, so a caller cannot tell the two
        // apart.
        if (string.IsNullOrEmpty(xml)) { return null; }
        var deserializer = new XmlSerializer(typeof(T));
        var options = new XmlReaderSettings();

        using (var sreader = new StringReader(xml))
        {
          using (var xmlReader = XmlReader.Create(sreader, options))
          {
            return (T)deserializer.Deserialize(xmlReader);
          }
        }
      }
      catch (Exception ex)
      {
        // Errors go to the console only and are not rethrown.
        DumpException(ex);
      }

      return null;
    }

    public static void DumpException(Exception ex)
    {
      Console.WriteLine("--------- Outer Exception Data ---------");
      WriteExceptionInfo(ex);

      // Walk through the inner exceptions (if any) 
      // until we get to the root cause.
      ex = ex.InnerException;
      while (ex != null)
      {
        Console.WriteLine("--------- Inner Exception Data ---------");
        WriteExceptionInfo(ex);
        ex = ex.InnerException;
      }
    }

    public static void WriteExceptionInfo(Exception ex)
    {
      if (ex == null) return;
      Console.WriteLine("Message: {0}", ex.Message);
      Console.WriteLine("Exception Type: {0}", ex.GetType().FullName);
      Console.WriteLine("Source: {0}", ex.Source);
      Console.WriteLine("StrackTrace: {0}", ex.StackTrace);
      Console.WriteLine("TargetSite: {0}", ex.TargetSite);
    }

    /// <summary>
    ///   Serialize an object to XML
    /// </summary>
    /// <typeparam name="T">The type to serialize.</typeparam>
    /// <param name="value">The object we're serializing.</param>
    /// <returns>XML object string</returns>
    public static string ObjectToXml<T>(this T value)
    {
      // A null value returns null instead of serializing to an empty element.
      if (value == null)
      {
        return null;
      }

      // A plain StringWriter reports UTF-16, so the declaration says utf-16 no matter what the
      // settings encoding is.
      var serializer = new XmlSerializer(typeof(T));
      var settings = new XmlWriterSettings
      {
        Encoding = new UnicodeEncoding(false, false),
        Indent = true,
        OmitXmlDeclaration = false,
      };

      using (var stringWriter = new StringWriter())
      {
        using (var xmlWriter = XmlWriter.Create(stringWriter, settings))
        {
          serializer.Serialize(xmlWriter, value);
        }
        return stringWriter.ToString();
      }
    }

    public static string ObjectToXml<T>(this T i_Value, Encoding i_EncodingType, System.Collections.Generic.IEnumerable<string> i_Comments = null)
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
        OmitXmlDeclaration = false,
      };

      // The writer's encoding sets the encoding named in the XML declaration. Comments are written
      // before the root element.
      using (var stringWriter = new StringWriterWithEncoding(i_EncodingType))
      {
        using (var xmlWriter = XmlWriter.Create(stringWriter, settings))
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
        return stringWriter.ToString();
      }
    }
  }
}
