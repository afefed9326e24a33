/*
 * Collects validation infos by thread id, with parent infos in one bag per thread and all other
 * infos in one queue per thread. Each new info is linked to a predecessor from its own collection.
 * EndTime grows to the latest end time added. Find looks up a command id in the thread's queue
 * first and then in its parent bag.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.Services.Validation
{
    [Serializable]
    public class ValidationInfoContainer
    {
        public TimeSpan StartTime { get; set; } = TimeSpan.Zero;
        public TimeSpan EndTime { get; set; } = TimeSpan.Zero;
        public ConcurrentDictionary<int, ConcurrentQueue<ValidationInfo>> ValidationInfos { get; } = new ConcurrentDictionary<int, ConcurrentQueue<ValidationInfo>>();
        public ConcurrentDictionary<int, ConcurrentBag<ValidationInfo>> ParentInfos { get; } = new ConcurrentDictionary<int, ConcurrentBag<ValidationInfo>>();

        public string Name { get; set; }
        public int ThreadId { get; set; }
        public BfKey CommandId { get; set; }

        public void AddInfo(ValidationInfo info)
        {
            if(info is ParentValidationInfo)
            {
                if(!ParentInfos.TryGetValue(info.ThreadId, out ConcurrentBag<ValidationInfo> collection))
                {
                    collection = new ConcurrentBag<ValidationInfo>();
                    ParentInfos.TryAdd(info.ThreadId, collection);
                }
                // Previous stays null for a thread's first parent info.
                info.Previous = collection.FirstOrDefault();
                collection.Add(info);
            }
            else
            {
                if(!ValidationInfos.TryGetValue(info.ThreadId, out ConcurrentQueue<ValidationInfo> collection))
                {
                    collection = new ConcurrentQueue<ValidationInfo>();
                    ValidationInfos.TryAdd(info.ThreadId, collection);
                }
                // LastOrDefault on the queue is the most recently enqueued info, so Previous
                // chains a thread's infos in arrival order and is null for its first one.
                info.Previous = collection.LastOrDefault();
                collection.Enqueue(info);
            }
            // EndTime only rises: infos ending at 5 s and then 3 s leave it at 5 s.
            if(info.EndTime > EndTime)
                EndTime = info.EndTime;
        }

        public bool Find(int threadId, BfKey id, out ValidationInfo validationInfo)
        {
            validationInfo = null;
            if(ValidationInfos.TryGetValue(threadId, out ConcurrentQueue<ValidationInfo> collection))
            {
                // Only the first match counts, and a queue hit wins over a parent info with the
                // same command id.
                validationInfo = collection.FirstOrDefault( v => v.CommandId.Equals( id ) );
                if ( validationInfo != null )
                    return true;
            }

            if(ParentInfos.TryGetValue(threadId, out ConcurrentBag<ValidationInfo> bag))
            {
                validationInfo = bag.FirstOrDefault(v => v.CommandId.Equals(id));
            }

            // This is false when neither collection holds the id, and also when the thread id is
            // unknown.
            return validationInfo != null;
        }
    }

    [Serializable]
    public class ValidatedProgramInfo{
        public ValidatedProgramInfo(){
            TotalToolMotionLength = 0;
        }
        public ValidatedProgramInfo(double totalToolMotionLength){
            TotalToolMotionLength = totalToolMotionLength;
        }

        public double TotalToolMotionLength { get; set; }
    }
}
