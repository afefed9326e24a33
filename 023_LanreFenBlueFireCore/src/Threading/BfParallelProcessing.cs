/*
 * An instance wrapper that exposes the static ParallelProcessing counts through
 * IBfParallelProcessing.
 */
namespace LanreFen.BlueFire.Core.Threading
{
  public class BfParallelProcessing : IBfParallelProcessing
  {
    #region Public Functions

    public int GetNumComputationThreads()
    {
      return ParallelProcessing.GetNumComputationThreads();
    }

    public int GetNumProcessors()
    {
      return ParallelProcessing.GetNumProcessors();
    }

    #endregion
  }
}
