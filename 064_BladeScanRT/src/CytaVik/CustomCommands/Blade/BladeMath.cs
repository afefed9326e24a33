namespace CytaVik.CustomCommands.Blade
{
    using System;

    /// <summary>Unit and angle conversions of the blade commands.</summary>
    public static class BladeMath
    {
        public const double MillimetersPerInch = 25.4;

        public static double convertInch2MM(double value) => value * MillimetersPerInch;

        public static double convertMM2Inch(double value) => value / MillimetersPerInch;

        public static double convertDegToRad(double degrees) => degrees * Math.PI / 180.0;

        public static double convertRadToDeg(double radians) => radians * 180.0 / Math.PI;
    }

    /// <summary>Helpers of the blade scans.</summary>
    public static class BladeScanUtilities
    {
        /// <summary>The controller the host's settings name (ControllerType, by its enum name); Undefined when unknown.</summary>
        public static ControllerTypeEnum CurrentControllerType(Toolkit.PartProgram.CurrentSettings settings)
        {
            if (settings != null && Enum.TryParse(settings.ControllerType, true, out ControllerTypeEnum type))
            {
                return type;
            }
            return ControllerTypeEnum.Undefined;
        }
    }

    /// <summary>Names new sections SECT1, SECT2, ... and keeps the names in use, so that none is given twice.</summary>
    public class BladeSectionNameCreator
    {
        private readonly System.Collections.Generic.HashSet<string> m_Names = new System.Collections.Generic.HashSet<string>();

        public string Prefix { get; set; } = "SECT";

        public bool ContainName(string name) => m_Names.Contains(name);

        public void AddName(string name) => m_Names.Add(name);

        public void RemoveName(string name) => m_Names.Remove(name);

        /// <summary>The first free name of the prefix and a number, now in use.</summary>
        public string CreateName()
        {
            int number = 1;
            while (m_Names.Contains(Prefix + number)) number++;
            string name = Prefix + number;
            m_Names.Add(name);
            return name;
        }
    }
}
