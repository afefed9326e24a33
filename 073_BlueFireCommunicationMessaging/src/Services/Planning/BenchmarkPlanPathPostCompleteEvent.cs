/*
 * Reports what follows a benchmarked plan: the active program's name, whether it passed
 * validation, how long validation took and the validated program details. Each value is fixed at
 * construction except ValidatedProgramInfo, which is a public field.
 */
using System;
using LanreFen.BlueFire.Core.Services.Validation;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public class BenchmarkPlanPathPostCompleteEvent : ServiceEvent, IPlanningEvent
    {
        public string ActiveProgramName { get; }

        public bool ActiveProgramValid { get; }

        public double ValidationTime { get; }

        public ValidatedProgramInfo ValidatedProgramInfo;

        public BenchmarkPlanPathPostCompleteEvent(string activeProgramName, bool activeProgramValid, double validationTime, ValidatedProgramInfo validatedProgramInfo)
        {
            ActiveProgramName = activeProgramName;
            ActiveProgramValid = activeProgramValid;
            ValidationTime = validationTime;
            ValidatedProgramInfo = validatedProgramInfo;
        }
    }
}
