/*
 * Static helpers that size computation work from the machine's processor count.
 */
using System;
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Threading
{
  public static class ParallelProcessing
  {
    #region Constructors

    static ParallelProcessing()
    {
    }

    #endregion

    #region Public Functions

    public static int GetNumComputationThreads()
    {
      // Leaves two logical processors free but returns at least one. For example, 8 processors
      // give 6 threads, and 2 or fewer give 1.
      return BfMath.Max( 1, GetNumProcessors() - 2 );
    }

    public static int GetNumProcessors()
    {
      return Environment.ProcessorCount;
    }

    #endregion
  }
}
