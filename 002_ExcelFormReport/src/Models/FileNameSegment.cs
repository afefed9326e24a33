/*
 * View-model for one piece of a generated file name, pairing an EnumFileName kind with a key and a
 * display label. Trace-field pieces show the localized trace-field label followed by the key in
 * parentheses. Every other kind shows the key as it is, so a key of "Date" is displayed as "Date".
 */
using System;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using ExcelFormReport.Properties;

namespace ExcelFormReport.Models
{
    public class FileNameSegment : NotifyPropertyViewModel
    {
        public static string EmptyFileName = "   ";

        public EnumFileName Type
        {
            get => Get<EnumFileName>();
            set => Set(value);
        }

        public string KeyName
        {
            get => Get<string>();
            set => Set(value);
        }

        public string DisplayName
        {
            get => Get<string>();
            set => Set(value);
        }
        
        public FileNameSegment(EnumFileName type, string key)
        {
            Type = type;
            KeyName = key;

            if (Type == EnumFileName.TraceField)
            {
                DisplayName = Properties.Resources.NodeTextTraceField + '(' + KeyName + ')';
            }
            else
            {
                DisplayName = KeyName;
            }
        }
    }
}
