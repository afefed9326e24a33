namespace BladeScanRT.Messages
{
    /// <summary>Mediator message of the edit-nominals window: sent when it closes, with its data (the main view model listens).</summary>
    public enum EditNominalViewMessages
    {
        ModelClose
    }

    /// <summary>Mediator message of the add-new-sections window: sent when it closes, with its settings (the edit-nominals view model listens).</summary>
    public enum AddNewSectionsViewMessages
    {
        ModelClose
    }
}
