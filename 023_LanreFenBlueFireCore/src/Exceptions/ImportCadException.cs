/*
 * Exception that carries the name of the file whose import failed, alongside the message passed to
 * the base Exception.
 */
using System;

namespace LanreFen.BlueFire.Core.Exceptions
{
    public class ImportCadException : Exception
    {
        public ImportCadException(string filename, string message)
            : base(message)
        {
            Filename = filename;
        }

        public string Filename { get; }
    }
}
