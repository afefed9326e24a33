// The scan side of the import missing from the files shipped, written from its callers: ScansDispatcher (MetilProcessor,
// MainDispatcher) makes a basic scan of a MetIL ScanPoints instruction and converts it to inches, and the converters
// BasicScn uses for its find-nominals and learn-mode toggles.
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using PCDLRN;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Extensions;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Interfaces;
using PcDmisDispatcher.Scan;
using PcDmisDispatcher.Scans;

namespace PcDmisDispatcher
{
    public static class ScansDispatcher
    {
        public static void ConvertValuesAccordingToSettings(ISdcMetILInstruction instruction, bool isInch)
        {
            // As the other dispatchers: only for inch programs, converted in place.
            if (!isInch) return;

            if (instruction is SdcScanPoints scanPoints) scanPoints.ToInch();

            InstructionProperties.ToInch(instruction, isInch);
        }

        /// <summary>
        /// A basic scan of the instruction's nominal surface points (method from the bucket's feature, ball size the
        /// active tip's diameter); the instruction's properties go to elementList first. Null for any other instruction.
        /// </summary>
        public static Element CreateScanPoints(ISdcMetILInstruction instruction, List<Element> elementList, double diameter, BasicScnMethodTypeEnum methodType)
        {
            if (!(instruction is SdcScanPoints scanPoints)) return null;

            var props = InstructionProperties.CreateInstructionProperties(instruction);
            if (props != null) elementList.AddRange(props);

            var scan = new BasicScn
            {
                BasicScnMethodType = methodType,
                Thickness = diameter,
                PointList = new List<IScanPoint>(),
            };
            foreach (var surfacePoint in scanPoints.NominalSurfacePoints)
            {
                var location = surfacePoint.Location;
                var normal = surfacePoint.Normal;
                var theo = new VectorPoint(location.X(), location.Y(), location.Z(),
                    normal == null ? 0 : normal.X(), normal == null ? 0 : normal.Y(), normal == null ? 1 : normal.Z());
                scan.PointList.Add(new ScanPoint
                {
                    HitType = ScanPointHitTypeEnum.Vector,
                    TheoHit = theo,
                    MeasHit = (IVectorPoint)theo.Clone(),
                });
            }
            scan.NumberHits = scan.PointList.Count;
            return scan;
        }
    }
}

namespace PcDmisDispatcher.Scans
{
    /// <summary>A basic scan's find-nominals mode and the toggle option number it is written as (the enum's number).</summary>
    public class BasicScnFindNomsConverter
    {
        readonly BasicScn scan;

        public BasicScnFindNomsConverter(BasicScn scan)
        {
            this.scan = scan;
        }

        public int toPcdmisToggleIndex()
        {
            return (int)scan.BasicScnNomsMode;
        }

        public FindNomsTypeEnum fromPcdmisIndex(int index)
        {
            return (FindNomsTypeEnum)index;
        }
    }

    /// <summary>A basic scan's learn mode and its toggle (options count from 1, the enum from 0).</summary>
    public class BasicScnLearnModeConverter
    {
        readonly BasicScn scan;
        readonly Command cmd;

        public BasicScnLearnModeConverter(BasicScn scan, Command cmd)
        {
            this.scan = scan;
            this.cmd = cmd;
        }

        public void modeToPcdmis()
        {
            cmd.SetToggleString((int)scan.BasicScnLearnMode + 1, ENUM_FIELD_TYPES.ENUM_LEARN_MODE, 1000003);
        }

        public BasicScnLearnModeEnum fromPcdmisIndex(int index)
        {
            return (BasicScnLearnModeEnum)(index - 1);
        }
    }
}
