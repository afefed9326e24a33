using System;

namespace Garrolor.Metrology.Controls.Annotations
{
    /// <summary>
    /// Specify how method uses passed collection:
    /// None - method doesn't use collection data.
    /// Read - method only reads collection content.
    /// ModifyExistingContent - method can change collection content, but does not add new items to it.
    /// UpdatedContent - method can add new items and remove existing items from the collection.
    /// </summary>
    [Flags]
    public enum CollectionAccessType
    {
        None = 0,
        Read = 1,
        ModifyExistingContent = 2,
        /// <summary>
        /// Includes the ModifyExistingContent bit, so a test for ModifyExistingContent also
        /// succeeds for UpdatedContent (value 6).
        /// </summary>
        UpdatedContent = ModifyExistingContent | 4
    };
}
