/*
 * Holds one default item location as four values: a file type, a label, a location string and a
 * list of file extensions. Each is exposed through a virtual property backed by a private field.
 */
using System;
using System.Collections.Generic;
using Honeycomb.Sdk.v1_1.Adapter.Application;

public class DefaultItemLocation : IDefaultItemLocation
{
    /// <summary>
    /// Every property starts as null until a caller sets it, so readers must handle null,
    /// FileExtensions included.
    /// </summary>
    public DefaultItemLocation()
	{
		this._fileType = null;
		this._label = null;
		this._location = null;
		this._fileExtensions = null;
	}

    public virtual Type FileType
    {
        get
        {
            return this._fileType;
        }
        set
        {
            this._fileType = value;
        }
    }

    public virtual string Label
    {
        get
        {
            return this._label;
        }
        set
        {
            this._label = value;
        }
    }

    public virtual string Location
    {
        get
        {
            return this._location;
        }
        set
        {
            this._location = value;
        }
    }

    public virtual IList<string> FileExtensions
    {
        get
        {
            return this._fileExtensions;
        }
        set
        {
            this._fileExtensions = value;
        }
    }


    private Type _fileType;

    private string _label;

    private string _location;

    private IList<string> _fileExtensions;
}
