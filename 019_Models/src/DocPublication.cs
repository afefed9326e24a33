/*
 * Holds a publication record of a name, a date and several identifier strings; each constructor
 * fills a different subset, and one copies from a LookUpItem.
 */
namespace Models;

public class DocPublication
{
    /// <summary>
    /// Every string except Id starts empty and Date is the current local time.
    /// </summary>
    public DocPublication()
    {
        Name = "";
        Date = DateTime.Now;
        MetilName = "";
        AnalysisName = "";
        MetrologyId = "";
        RevisionId = "";
    }

    /// <summary>
    /// AnalysisName, MetrologyId, RevisionId and Id stay null.
    /// </summary>
    public DocPublication(string name, string metilName, DateTime date)
    {
        Name = name;
        Date = date;
        MetilName = metilName;
    }

    public DocPublication(string name, string metilName, string analysisName, DateTime date)
    {
        Name = name;
        Date = date;
        MetilName = metilName;
        AnalysisName = analysisName;
    }
    
    /// <summary>
    /// MetilName and AnalysisName become empty; Id stays null.
    /// </summary>
    public DocPublication(string name, string machineName, string metrologyId, string revisionId, DateTime date )
    {
        Name = name;
        Date = date;
        MetrologyId = metrologyId;
        RevisionId = revisionId;
        MetilName = "";
        AnalysisName = "";
    }
      
    /// <summary>
    /// DisplayName becomes Name; Id is not copied and stays null.
    /// </summary>
    public DocPublication(LookUpItem item)
    {
        Name = item.DisplayName;
        Date = item.Date;
        MetilName = item.MetilName;
        AnalysisName = item.AnalysisName;
        MetrologyId = item.MetrologyId;
        RevisionId = item.RevisionId;
    }

    public string? Id { get; set; }
    public string? Name { get; set; }
    public DateTime Date { get; set; }
    public string? MetilName { get; set; }
    public string? AnalysisName { get; set; }
    public string? MetrologyId { get; set; }
    public string? RevisionId { get; set; }
}
