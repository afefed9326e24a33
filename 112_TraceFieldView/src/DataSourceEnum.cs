namespace TraceFieldView
{
    /// <summary>
    /// Where a trace field's values come from; the int value is what the host sends and receives (0 and 1).
    /// </summary>
    public enum DataSourceEnum
    {
        None,
        Qdas
    }
}
