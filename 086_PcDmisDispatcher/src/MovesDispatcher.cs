/*
 * Turns move instructions into Move elements and can convert their values to inches first. An
 * absolute move becomes a point move and a safe-position move becomes a clearance move. When any
 * coordinate is missing, an expression move is built with only the known axes; when all are
 * missing, no element is built.
 */
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using N = PcDmisDispatcher.Features;
using PcDmisDispatcher.Moves;
using PcDmisDispatcher.Extensions;

namespace PcDmisDispatcher;

public static class MovesDispatcher
{
    /// <summary>
    /// Holds the last value supplied for each axis; it is updated by CreateMovePoint one axis at a
    /// time.
    /// </summary>
    private static double currentX = 0;
    private static double currentY = 0;
    private static double currentZ = 0;

	/// <summary>
	/// Converts the values from mm to inch
	/// </summary>
	public static void ConvertValuesAccordingToSettings(ISdcMetILInstruction instruction, bool isInch)
	{
		// When isInch is false, the instruction is left untouched. Otherwise the conversion is
		// done in place, first on absolute-move values and then on the instruction's properties.
		if (!isInch)
        {
            return;
        }

		if (instruction is SdcMoveAbsolute absoluteInstruction)
		{
			absoluteInstruction.ToInch();
		}

		InstructionProperties.ToInch(instruction, isInch);
	}

	/// <summary>
	/// Adds the instruction's property elements to elementList before the switch, so they are added
	/// even when the switch then throws for an instruction that is neither an absolute move nor a
	/// safe-position move.
	/// </summary>
	public static N.Element CreateMovePoint(ISdcMetILInstruction instruction, List<N.Element> elementList)
	{
        var instructionPropertyList = InstructionProperties.CreateInstructionProperties(instruction);

        if (instructionPropertyList != null)
        {
            elementList.AddRange(instructionPropertyList);
        }

        return instruction switch
		{
            SdcMoveAbsolute a => CreateMovePoint(a.Destination.X, a.Destination.Y, a.Destination.Z),
			SdcMoveToSafePosition => new Move() { Type = MoveType.MOVE_CLEARPOINT },
			_ => throw new Exception($"{instruction.GetType()} is not valid for a move.")
		};
	}

    public static N.Element CreateMovePoint(double? x, double? y, double? z)
    {

        // A move becomes an expression when any axis is null. For example, (1.5, null, 3) gives
        // ExpressionX "1.5", ExpressionY null and ExpressionZ "3". Invariant culture keeps the
        // decimal point the same whatever the machine's locale.
        bool isExpression = false;

        if (!x.HasValue || !y.HasValue || !z.HasValue)
        {
            isExpression = true;
        }

        if (x.HasValue)
        {
            currentX = x.Value;
        }
        if (y.HasValue)
        {
            currentY = y.Value;
        }
        if (z.HasValue)
        {
            currentZ = z.Value;
        }
        
        if (isExpression == true)
        {
            var exp = new Move()
            {
                Type = MoveType.MOVE_POINT,
                ExpressionX = x.HasValue ? x.Value.ToString(System.Globalization.CultureInfo.InvariantCulture) : null,
                ExpressionY = y.HasValue ? y.Value.ToString(System.Globalization.CultureInfo.InvariantCulture) : null,
                ExpressionZ = z.HasValue ? z.Value.ToString(System.Globalization.CultureInfo.InvariantCulture) : null,
                UseExpression = true
            };

            //This is to not generate expressions when there is no value. The catch here is that if you don't set it as expression until at least one is valid PC-DMIS assumes 0 for other values
            if (exp.ExpressionX == null && exp.ExpressionY == null && exp.ExpressionZ == null)
            {
                // The caller gets null instead of an element and has to handle it.
                return null;
            }

            return exp;
        }
        else
        {
            // This branch is reached only when all three axes were supplied, so the point uses
            // exactly the given coordinates.
            return new Move()
            {
                Type = MoveType.MOVE_POINT,
                Point = new N.Point(currentX, currentY, currentZ) 
            };
        }
    }
}
