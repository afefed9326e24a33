/*
 * Serializable list of header cell entries, with no members of its own.
 */
using System;
using System.Collections.Generic;

namespace ExcelFormReport.Models
{
    [Serializable]
    public class LayoutHeader : List<LayoutHeaderInfo>
    {
    }
}
