/*
 * Provides argument objects for entry requests and a value converter that reports whether a string
 * matches any wildcard pattern in a |-separated filter list. The args carry an archive path and a
 * filter to an event handler, which writes its answer back into Entry or Entries.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Data;

namespace UserControls.ArchiveView
{
    public class GetArchiveArgs
    {
        public string Archive { get; set; }
        public string Filter { get; set; }

        public GetArchiveArgs(string archive, string filter)
        {
            Archive = archive;
            Filter = filter;
        }
    }
    public class GetArchiveEntryArgs : GetArchiveArgs
    {
        public string Entry { get; set; }

        public GetArchiveEntryArgs(string archive, string filter) : base(archive, filter)
        {
        }
    }

    public class GetArchiveEntriesArgs : GetArchiveArgs
    {
        public List<string> Entries { get; set; }

        public GetArchiveEntriesArgs(string archive, string filter) : base(archive, filter)
        {
        }
    }

    public class ComboBoxDisableConverter : DependencyObject, IValueConverter
    {
        #region properties
        public string Filter {get; set;}
        #endregion properties
        #region constructors
        #region private

        /// <summary>
        /// Anchored wildcard translation: *.tmp escapes to \*\.tmp and becomes ^.*\.tmp$, and ?
        /// matches exactly one character.
        /// </summary>
        private static string WildcardToRegex(string pattern) => "^" + Regex.Escape(pattern).Replace(@"\*", ".*").Replace(@"\?", ".") + "$";

        #endregion private
        #region public

        public object Convert(object value, Type targetType, object parameter, CultureInfo culture) 
        {
            if (value == null)
            {
                return value;
            }

            // Null and non-string values pass through unchanged, and an empty filter yields false.
            if (!(value is string item))
            {
                return value;
            }
            
            if(string.IsNullOrEmpty(Filter))
            {
                return false;
            }
            
            // Each part is cut to its file name first, so logs\*.bak is tested as *.bak. Matching
            // is case-sensitive, and the first hit returns true.
            foreach (var filter in Filter.Split('|'))
            {
                if (Regex.IsMatch(item, WildcardToRegex(Path.GetFileName(filter))))
                {
                    return true;
                }
            }

            return false;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) => throw new NotImplementedException();

        #endregion public
        #endregion constructors
    }
}
