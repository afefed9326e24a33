/*
 * Serializable VisualItem subtype with no members of its own, used as Dimension's base.
 */
using System;

namespace BlueFire.Core.Data.Reporting
{
    [Serializable] public class ReportItem : VisualItem
    {
    }
}
