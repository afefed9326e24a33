/*
 * One default location, described by a Type, a label, a location string and a list of file
 * extensions, all settable.
 */
using System;
using System.Collections.Generic;

namespace Honeycomb.Sdk.v1_1.Adapter.Application
{
    public interface IDefaultItemLocation
    {
        Type FileType { get; set; }
        string Label { get; set; }
        string Location { get; set; }
        IList<string> FileExtensions { get; set; }
    }
}
