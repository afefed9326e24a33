/*
 * Represents a measurement routine as plain string properties plus a growing list of file paths.
 * AddFile appends to that list and FileNames exposes it directly. Dispose calls the virtual
 * Dispose(bool) and then suppresses finalization.
 */
using System;
using System.Collections.Generic;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using System.Threading;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

public class FileMeasurementRoutine : IFileMeasurementRoutine, IDisposable
{
    /// <summary>
    /// The strings start empty rather than null and the list starts empty, so readers see no nulls
    /// before any setter runs.
    /// </summary>
    public FileMeasurementRoutine()
	{
		this.revisionUid = string.Empty;
		this.fileNames = new List<string>();
		this.filePath = string.Empty;
		this.name = string.Empty;
		this.uid = string.Empty;
	}

    public virtual string RevisionUid
    {
        get
        {
            return this.revisionUid;
        }
        set
        {
            this.revisionUid = value;
        }
    }

    /// <summary>
    /// There is no setter, but the getter returns the live field, so changes a caller makes to the
    /// returned list show up here.
    /// </summary>
    public virtual IList<string> FileNames
    {
        get
        {
            return this.fileNames;
        }
    }

    public virtual string FilePath
    {
        get
        {
            return this.filePath;
        }
        set
        {
            this.filePath = value;
        }
    }

    /// <summary>
    /// Appends the path exactly as given, so the same path added twice appears twice.
    /// </summary>
    public virtual void AddFile(string i_FilePath, CancellationToken? i_CancellationToken, IProgress<IProgressProvider> i_Progress)
    {
        this.fileNames.Add(i_FilePath);
    }

    public virtual string Name
    {
        get
        {
            return this.name;
        }
        set
        {
            this.name = value;
        }
    }

    public virtual string UID
    {
        get
        {
            return this.uid;
        }
        set
        {
            this.uid = value;
        }
    }

    [HandleProcessCorruptedStateExceptions]
    protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
    }

    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
        GC.KeepAlive(this);
    }


    private string revisionUid;

    private List<string> fileNames;

    private string filePath;

    private string name;

    private string uid;
}
