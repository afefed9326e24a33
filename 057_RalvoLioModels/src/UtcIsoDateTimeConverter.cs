/*
 * Json.NET ISO 8601 date converter that adjusts DateTime values to UTC when reading and writing.
 */
using Newtonsoft.Json.Converters;
using System.Globalization;

namespace RalvoLio.Models
{
    public class UtcIsoDateTimeConverter : IsoDateTimeConverter
    {
        public UtcIsoDateTimeConverter()
        {
            DateTimeStyles = DateTimeStyles.AdjustToUniversal;
        }
    }
}
