/*
 * Abstract report item that hands each concrete dimension type to a generic visitor.
 */
using System;

namespace BlueFire.Core.Data.Reporting.Dimensions
{
    [Serializable] public abstract class Dimension : ReportItem
    {
        public abstract TResult Accept<TResult>(IDimensionVisitor<TResult> dimensionVisitor);
    }
}
