using System;
using System.Threading.Tasks;

namespace ExecutionTimeCalibrationTool.Models
{
    public static class PartProgramExecutor
    {
        /// <summary>
        /// Runs the blocking Execute call on a thread-pool thread so the caller, such as a UI
        /// thread, is not blocked while the program runs.
        /// </summary>
        public static async Task<bool> ExecuteAsync(PCDLRN.PartProgram partProgram)
        {          

            return await Task.Run(() =>
            {
                return Execute(partProgram);
            });
        }

        /// <summary>
        /// Blocks until PC-DMIS returns from running the whole program.
        /// </summary>
        public static bool Execute(PCDLRN.PartProgram partProgram)
        {
           return partProgram.Execute() ;
        }
    }
}
