using System.IO;
using System.Text;

namespace CyteTix.Extensions
{
  /// <summary>
  /// String Writer for XML documents that Encodes XML using the specified encoding.
  /// </summary>
  public sealed class StringWriterWithEncoding : StringWriter
  {
    /// <summary>
    /// Constructs a new StringWriter instance that uses the specified encoding.
    /// </summary>
    /// <param name="i_Encoding">Required encoding that is used to write the string output.</param>
    public StringWriterWithEncoding(Encoding i_Encoding)
    {
      // StringWriter otherwise reports UTF-16; an XmlWriter writes the declared encoding from this
      // property.
      Encoding = i_Encoding;
    }

    /// <summary>
    /// Gets the Encoding used to output the string.
    /// </summary>
    public override Encoding Encoding { get; }
  }
}
