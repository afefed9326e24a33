/*
 * Creates probe and tip-selection elements. InitProbe builds the ActiveProbe that tracks state.
 * CreateTip then uses it to emit a SetActiveTip only when the instruction's tool end index or
 * joint angles are not yet known to the probe, and stores the new tip as the probe's active tip.
 * It returns null when no probe is given, when the tip already exists, or for other instruction
 * types.
 */
using System.Collections.Generic;
using System.Globalization;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using PcDmisDispatcher.Extensions;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Processors;
using PcDmisDispatcher.Probes;

namespace PcDmisDispatcher;

public static class ProbesAndTipsDispatcher
{
    public static Element CreateProbe(string name)
    {
        return new Probe
        {
            ID = name
        };
    }

    public static Element CreateTip(string name, double i, double j, double k, double angle)
    {
        return new SetActiveTip()
        {
            Name = name,
            TipVector = new Vector(i, j, k),
            Angle = angle
        };
    }

    /// <summary>
    /// When activeProbe is null, the method returns before it adds any properties to elementList.
    /// </summary>
    public static Element CreateTip(ISdcMetILInstruction instruction, List<Element> elementList, ActiveProbe activeProbe)
    {
        if (activeProbe == null)
        {
            return null;
        }
        var instructionPropertyList = InstructionProperties.CreateInstructionProperties(instruction);

        if (instructionPropertyList != null)
        {
            elementList.AddRange(instructionPropertyList);
        }

        SetActiveTip setActiveTip = null;

        var containJointList = false;
        // starTipIndex is ToolEndIndex plus one, so index 0 gives 1. It stays 0 for instruction
        // types that are not handled.
        var starTipIndex = 0u;

        if (instruction is SdcMoveAbsolute sdcMoveAbsolute)
        {
            starTipIndex = sdcMoveAbsolute.ToolEndIndex + 1;

			var jointList = sdcMoveAbsolute.SpecifiedJointPositions;

            // A null joint list counts as empty and goes to the index-only check.
            var count = jointList?.Count ?? 0;

            containJointList = count > 0;

            if (containJointList)
            {
                // Joint positions are looked up under the keys A, B and C. A tip is created only
                // when at least one of them is present and the probe does not already hold this
                // tip for the move.
                var a = jointList.GetValueFromKey("A");
                var b = jointList.GetValueFromKey("B");
                var c = jointList.GetValueFromKey("C");

                if ((a.HasValue || b.HasValue || c.HasValue) && !activeProbe.DoesTipAlreadyExist(sdcMoveAbsolute))
				{
					setActiveTip = new SetActiveTip(a, b, c);
					setActiveTip.ID = sdcMoveAbsolute.ToolEndIndex.ToString(CultureInfo.InvariantCulture);
				}
			}
			else
			{
                // Without joint positions, whether the tip exists is checked by the tool end index
                // alone.
                if (!activeProbe.DoesTipAlreadyExist(sdcMoveAbsolute.ToolEndIndex))
                {
                    setActiveTip = new SetActiveTip
                    {
                        ID = sdcMoveAbsolute.ToolEndIndex.ToString(CultureInfo.InvariantCulture)
                    };
                }
            }
        }
        else if (instruction is SdcMeasurePoint sdcMeasurePoint)
        {
            starTipIndex = sdcMeasurePoint.ToolEndIndex + 1;

            if (!activeProbe.DoesTipAlreadyExist(sdcMeasurePoint.ToolEndIndex))
            {
                setActiveTip = new SetActiveTip
                {
                    ID = sdcMeasurePoint.ToolEndIndex.ToString(CultureInfo.InvariantCulture)
                };
            }

        }

        // Properties may already have been added to elementList even when no tip results.
        if(setActiveTip != null)
        {
			// The new tip takes the probe's name and becomes its active tip before its star index
			// and name are set. FormatTipName is told whether joint positions were given.
			setActiveTip.ProbeName = activeProbe.Name;
			activeProbe.ActiveTip = setActiveTip;

			setActiveTip.SetStarTipIndex(starTipIndex);
			setActiveTip.FormatTipName(containJointList);
		}

        return setActiveTip;
    }

    public static ActiveProbe InitProbe(string probeGuid, string probeName)
    {
        return new ActiveProbe(probeGuid, probeName);
    }
}
