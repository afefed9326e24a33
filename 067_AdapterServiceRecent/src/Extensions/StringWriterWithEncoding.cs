namespace Adapter.Service.Recent.Extensions
{
	using System.IO;
	using System.Text;

	/// <summary>
	/// StringWriter always reports UTF-16; overriding Encoding lets XmlWriter name the requested
	/// encoding in the declaration.
	/// </summary>
	public sealed class StringWriterWithEncoding : StringWriter {
		/// <summary>
		///  Initializes a new instance of the <see cref="T:System.IO.StringWriter" /> class with the specified format control and encoding.
		/// </summary>
		public StringWriterWithEncoding(Encoding i_Encoding) {
			Encoding = i_Encoding;
		}

		/// <inheritdoc />
		public override Encoding Encoding { get; }
	}
}
