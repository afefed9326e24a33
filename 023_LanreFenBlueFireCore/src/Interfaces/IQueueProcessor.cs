/*
 * Consumer that receives data as lists and can be told to force consumption.
 */
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IQueueProcessor<T>
    {
        void ProcessData(List<T> data);

        void ForceConsumption();
    }
}
