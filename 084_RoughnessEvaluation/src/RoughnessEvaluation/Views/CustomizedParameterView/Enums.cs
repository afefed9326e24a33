namespace RoughnessEvaluation.Views.CustomizedParameterView
{
    /// <summary>
    /// What the customized parameter window edits: an Xδc (two material ratios) or another
    /// parameter with a cutting depth (Xmr).
    /// </summary>
    public enum ViewType
    {
        OtherView,
        XdcView
    }

    /// <summary>
    /// Index of the cutting depth's unit in the window's unit list: a length, % RT, % RZ.
    /// </summary>
    public enum ParamUnit
    {
        Length = 0,
        RT = 1,
        RZ = 2
    }
}
