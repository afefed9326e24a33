using Models;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace ConverterToDataTransfertObjectFromFiles.Repositories
{
    /// <summary>
    /// Missing or unmatched files are reported as empty text, not as errors.
    /// </summary>
    public interface IFilesRepository
    {
        /// <summary>
        ///  Return content of files inside directory ActiveMetilPathName in format LookUpItem
        /// </summary>
        /// <returns>
        /// One LookUpItem per .metil file, MetilName = name of the .metil file,
        /// AnalysisName = name of the matching .analysis file in ActiveAnalysisPathName, or null if none
        /// </returns>
        Task<IEnumerable<LookUpItem>> GetFilesInfoAsync();

        /// <summary>
        ///  Find MetilName field of DocPublication in the directory ActiveMetilPathName;
        ///  then return the .metil content string
        /// </summary>
        string ReadMetilContentAsync(DocPublication doc);

        /// <summary>
        ///  Find AnalysisName in the directory ActiveAnalysisPathName; then retrun the string file content
        /// </summary>
        string ReadAnalysisContent(DocPublication doc);
    }

}
