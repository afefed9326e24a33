using System;
using System.Reflection;

namespace CalypsoConverter.Extensions
{
    public static class SystemExtensions
    {
        #region extract embedded resources
        /// <summary>
        /// Writes the named manifest resource to filename. Returns true only when the resource
        /// exists and its bytes were written; a missing resource or any exception gives false, so
        /// callers must check the result.
        /// </summary>
        public static bool ExtractEmbeddedResourceToFile(this Assembly assembly, string resourceName, string filename)
        {
            bool result = false;
            // all File operations wrapped in a try catch block for exception handling and prevents termination of the application
            try
            {
                using (var stream = assembly.GetManifestResourceStream(resourceName))
                {
                    // A null stream means the assembly has no resource by that name; no file is
                    // created in that case.
                    if (stream != null)
                    {
                        // FileMode.Create overwrites an existing file at this path instead of
                        // failing.
                        using (var fileStream = new System.IO.FileStream(filename, System.IO.FileMode.Create))
                        {
                            // Write the stream to newly created file.
                            byte[] arr = new byte[stream.Length];
                            stream.Read(arr, 0, arr.Length);
                            fileStream.Write(arr, 0, arr.Length);
                            // Set only after both read and write returned without throwing.
                            result = true;
                        }
                    }
                }
            }
            catch (Exception)
            {
                // Any IO or access failure ends up here, so the caller sees false rather than an
                // exception.
                result = false;
            }

            return result;
        }
        #endregion
    }
}
