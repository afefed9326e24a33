/*
 * Wraps a point cloud as IPointCloud. setID writes the identifier into the base store under the ID
 * key, and disposal is left entirely to the base.
 */
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Features;
using System.Diagnostics.Eventing;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;

class LegacyPointCloud : LegacyCommand, IPointCloud
{
    public virtual void setID(string value)
    {
       Set("ID", value);
    }
    /// <summary>
    /// base.Dispose runs in either branch.
    /// </summary>
    [HandleProcessCorruptedStateExceptions]
    protected override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {
            try
            {
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
        else
            base.Dispose(disposing);
    }
}
