/*
 * Carries a display name, a date and identifier strings that DocPublication(LookUpItem) copies
 * over.
 */
namespace Models;

public class LookUpItem
{
    public string? Id { get; set; }
    public string? DisplayName { get; set; }
    public string? MetilName { get; set; }
    public string? AnalysisName { get; set; }
    public string? MetrologyId { get; set; }
    public string? RevisionId { get; set; }
    public DateTime Date { get; set; }
}
