using System.Globalization;

namespace Cannoli.Services.Models
{
    /// <summary>
    /// A UI language, named by its culture name (e.g. "de", "zh-Hans").
    /// </summary>
    public class Language
    {
        public Language(string i_Code) : this(new CultureInfo(i_Code))
        {
        }

        public Language(CultureInfo i_CultureInfo)
        {
            CultureInfo = i_CultureInfo;
        }

        public CultureInfo CultureInfo { get; }

        public string Code => CultureInfo.Name;

        public override string ToString() => CultureInfo.DisplayName;
    }

    public enum Themes
    {
        Dark,
        Light,
        Neutral
    }
}
