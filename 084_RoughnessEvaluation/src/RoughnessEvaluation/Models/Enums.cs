namespace RoughnessEvaluation.Models.Enums
{
    /// <summary>
    /// Help topics of the main dialog's tabs, in tab order; the first is the command's own topic.
    /// </summary>
    public enum HelpTopics : uint
    {
        RoughnessEvaluationParameters = 91043,
        RoughnessEvalutionProfileLines = 91044,
        RoughnessEvaluationDimensionSelection = 91045,
        RoughnessEvaluationResultsPage = 91046,
        RoughnessEvaluationReport = 91047
    }
}
