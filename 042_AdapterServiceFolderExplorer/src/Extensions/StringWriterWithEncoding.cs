/*
 * A StringWriter whose Encoding property reports the encoding passed in rather than the default.
 * Writers such as XmlWriter put that encoding into the XML declaration they emit.
 */
using System.IO;
using System.Text;

namespace Adapter.Service.FolderExplorer.Extensions
{
    public sealed class StringWriterWithEncoding : StringWriter
    {
        #region Public Constructors

        public StringWriterWithEncoding(Encoding i_Encoding)
        {
            Encoding = i_Encoding;
        }

        #endregion Public Constructors

        #region Public Properties

        public override Encoding Encoding { get; }

        #endregion Public Properties
    }
}
