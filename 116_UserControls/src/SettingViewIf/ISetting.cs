namespace UserControls.SettingViewIf
{
    /// <summary>
    /// A settings page: a tab whose header is an item and whose content lists its sections.
    /// </summary>
    internal interface ISetting
    {
    }
}
