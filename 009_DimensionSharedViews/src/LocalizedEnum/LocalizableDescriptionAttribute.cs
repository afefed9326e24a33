/*
 * Description attribute whose text can act as a resource key. When a resources type is given, the
 * first read of Description looks up the stored text in that type's static ResourceManager, using
 * its static Culture. If a localized string exists, it replaces the stored text.
 */
namespace DimensionSharedViews.LocalizedEnum
{
    using System;
    using System.ComponentModel;
    using System.Globalization;
    using System.Reflection;
    using System.Resources;

    [AttributeUsage(AttributeTargets.All, Inherited = false, AllowMultiple = true)]
    public sealed class LocalizableDescriptionAttribute : DescriptionAttribute
    {
        private readonly System.Type _resourcesType;
        /// <summary>
        /// Set on the first lookup, so resources are read at most once per attribute instance and a
        /// later culture change is not picked up.
        /// </summary>
        private bool _isLocalized;

        public LocalizableDescriptionAttribute(string description, System.Type resourcesType) : base(description)
        {
            _resourcesType = resourcesType;
        }

        public LocalizableDescriptionAttribute(string description) : base(description)
        {
        }

        public override string Description
        {
            get
            {
                if (_resourcesType == null)
                {
                    return DescriptionValue;
                }

                if (!_isLocalized)
                {
                    // Both properties are read by name through static reflection, so if either is
                    // missing InvokeMember throws. A value of another type becomes null through
                    // the as cast.
                    ResourceManager resMan = _resourcesType.InvokeMember("ResourceManager", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.GetProperty, null, null, new object[] { }) as ResourceManager;
                    // A null culture makes GetString use the current UI culture.
                    CultureInfo culture = _resourcesType.InvokeMember("Culture", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.GetProperty, null, null, new object[] { }) as CultureInfo;
                    // Set before the result is known, so a missing resource is never retried. For
                    // a key "Flatness" with no entry, Description keeps returning "Flatness".
                    _isLocalized = true;
                    if (resMan != null)
                    {
                        string localizedDescription = resMan.GetString(DescriptionValue, culture);

                        if (localizedDescription != null)
                        {
                            DescriptionValue = localizedDescription;
                        }
                    }
                }

                return DescriptionValue;
            }
        }
    }
}
