/*
 * Gathers the input for a compensation computation: nominal points for the home position, current
 * nominals each paired with a reflector type, actual points, the transform from cell to tracker
 * and a best-fit behaviour, all keyed by task, sensor and turntable.
 */
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using BlueFire.Core.Data.Features.Behaviours;

namespace BlueFire.Communication.Messaging.Services.Compensation
{
    [Serializable]
    public class CompensationCompute : ServiceEvent
    {
        /// <summary>
        /// The three lists start empty rather than null, so callers can add to them at once.
        /// </summary>
        public List<Point> HomePositionNominals { get; set; } = new List<Point>();
        public List<Tuple<Point, ReflectorType>> CurrentNominals { get; set; } = new List<Tuple<Point, ReflectorType>>();
        public List<Point> Actuals { get; set; } = new List<Point>();
        public BfKey TaskId { get; set; }
        public BfKey SensorId { get; set; }
        public BfKey TurnTableId { get; set; }
        public Transform TransformCellToTracker { get; set; }
        public BestFitBehaviour Behaviour { get; set; }

        /// <summary>
        /// Only the three keys are set here; TransformCellToTracker and Behaviour keep their
        /// default values until they are assigned.
        /// </summary>
        public CompensationCompute(BfKey taskId, BfKey sensorId, BfKey turnTableId)
        {
            TaskId = taskId;
            SensorId = sensorId;
            TurnTableId = turnTableId;
        }
    }
}
