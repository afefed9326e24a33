using System;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    /// <summary>
    /// Marks a GeoTol property that an editor shows: its label, whether it can be edited, and the
    /// bool property that must be true for it to show (empty when it always shows).
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class EditableAttribute : Attribute
    {
        public string DisplayName { get; }
        public bool IsEditable { get; }
        public string DependsOn { get; }

        public EditableAttribute(string displayName, bool isEditable, string dependsOn = "")
        {
            DisplayName = displayName;
            IsEditable = isEditable;
            DependsOn = dependsOn;
        }
    }
}
