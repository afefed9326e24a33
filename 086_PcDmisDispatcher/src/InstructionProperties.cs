/*
 * Converts an instruction's additional parameters into a list of parameter elements, while keeping
 * the last check distance, prehit distance, touch speed, 3D move speed and density as shared
 * static state. ToInch rescales the two distance entries in place from millimetres to inches.
 * CreateInstructionProperties parses each known key with the invariant culture. It emits an
 * element only when the value differs from the stored one, and it updates the store as it goes.
 * Because that store is process-wide and mutated, the order of calls across instructions decides
 * what is emitted. If ToInch runs first, the compared and stored distances are in inches.
 */
using System.Globalization;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using PcDmisDispatcher.Extensions;

namespace PcDmisDispatcher;

public static class InstructionProperties
{
    /// <summary>
    /// Key names as looked up in, and written back to, AdditionalParameters.
    /// </summary>
    public const string CheckDistanceKey = "checkDistance";
    public const string PrehitDistanceKey = "prehitDistance";
    public const string TouchSpeedKey = "touchSpeed";
    public const string MoveSpeed3DKey = "moveSpeed3D";
    public const string DensityKey = "density";

    /// <summary>
    /// Last emitted values. Because they start at 0, a parsed 0 produces no element until some
    /// other value has been seen.
    /// </summary>
    public static double CheckDistance { get; set; }= 0;
    public static double PrehitDistance { get; set; }= 0;
    public static double TouchSpeed { get; set; }= 0;
    public static double MoveSpeed3D { get; set; }= 0;
    /// <summary>
    /// Density starts at 1. It is recorded but never turned into an element.
    /// </summary>
    public static double Density { get; set; }= 1;

    /// <summary>
    /// Returns without changes when there are no parameters or isInch is false. Only the two
    /// distances are converted, and the speeds are left as they are. Entries that fail to parse
    /// keep their original text.
    /// </summary>
    public static void ToInch(ISdcMetILInstruction metilInstruction, bool isInch)
    {
        if (metilInstruction.AdditionalParameters == null) return;
        if (!isInch) return;
        
        if (metilInstruction.AdditionalParameters.ContainsKeyString(CheckDistanceKey))
        {
            if (double.TryParse(
                    metilInstruction.AdditionalParameters.GetValueFromKey(CheckDistanceKey).ToString(),
                    NumberStyles.Float,
                    CultureInfo.InvariantCulture,
                    out var valueArgument))
            {
                // For example, 2.54 becomes 0.1, which is written back as the invariant string
                // "0.1". A second call on the same instruction divides again.
                valueArgument /= 25.4;
                metilInstruction.AdditionalParameters[CheckDistanceKey] = valueArgument.ToString(CultureInfo.InvariantCulture);
            }
        }
        
        if (metilInstruction.AdditionalParameters.ContainsKeyString(PrehitDistanceKey))
        {
            if (double.TryParse(
                    metilInstruction.AdditionalParameters.GetValueFromKey(PrehitDistanceKey).ToString(),
                    NumberStyles.Float,
                    CultureInfo.InvariantCulture,
                    out var valueArgument))
            {
                valueArgument /= 25.4;
                metilInstruction.AdditionalParameters[PrehitDistanceKey] = valueArgument.ToString(CultureInfo.InvariantCulture);
            }
        }
    }
    
    /// <summary>
    /// Returns null when there are no parameters. Otherwise it returns the changed elements in a
    /// fixed order: check distance, prehit distance, touch speed, move speed.
    /// </summary>
    public static List<Features.Element>? CreateInstructionProperties(
        ISdcMetILInstruction metilInstruction)
    {
        if (metilInstruction.AdditionalParameters == null) return null;

        var keyValuePair = new List<Features.Element>();
        
        if (metilInstruction.AdditionalParameters.ContainsKeyString(CheckDistanceKey))
        {
            if (double.TryParse(
                    metilInstruction.AdditionalParameters.GetValueFromKey(CheckDistanceKey).ToString(), 
                    NumberStyles.Float,
                    CultureInfo.InvariantCulture,
                    out double valueArgument))
            {
                // Exact double comparison against the stored value. With a stored value of 0 and a
                // parsed 3, an element is added and 3 is stored. A later instruction carrying 3
                // adds nothing.
                if (valueArgument != CheckDistance)
                {
                    keyValuePair.Add(new Parameter.CheckDistance()
                    {
                        Distance = valueArgument
                    });
                    
                    CheckDistance = valueArgument;
                }
            }
        }
        
        if (metilInstruction.AdditionalParameters.ContainsKeyString(PrehitDistanceKey))
        {
            if (double.TryParse(
                    metilInstruction.AdditionalParameters.GetValueFromKey(PrehitDistanceKey).ToString(), 
                    NumberStyles.Float,
                    CultureInfo.InvariantCulture,
                    out double valueArgument))
            {
                if (valueArgument != PrehitDistance)
                {
                    keyValuePair.Add(new Parameter.PrehitDistance()
                    {
                        Distance = valueArgument
                    });
                    
                    PrehitDistance = valueArgument;
                }
            }
        }
        
        if (metilInstruction.AdditionalParameters.ContainsKeyString(TouchSpeedKey))
        {
            if (double.TryParse(
                    metilInstruction.AdditionalParameters.GetValueFromKey(TouchSpeedKey).ToString(), 
                    NumberStyles.Float,
                    CultureInfo.InvariantCulture,
                    out double valueArgument))
            {
                if (valueArgument != TouchSpeed)
                {
                    keyValuePair.Add(new Parameter.TouchSpeed()
                    {
                        Speed = valueArgument
                    });
                    
                    TouchSpeed = valueArgument;
                }
            }
        }
        
        if (metilInstruction.AdditionalParameters.ContainsKeyString(MoveSpeed3DKey))
        {
            if (double.TryParse(
                    metilInstruction.AdditionalParameters.GetValueFromKey(MoveSpeed3DKey).ToString(), 
                    NumberStyles.Float,
                    CultureInfo.InvariantCulture,
                    out double valueArgument))
            {
                if (valueArgument != MoveSpeed3D)
                {
                    // The moveSpeed3D key maps to the MoveSpeed element.
                    keyValuePair.Add(new Parameter.MoveSpeed()
                    {
                        Speed = valueArgument
                    });
                    
                    MoveSpeed3D = valueArgument;
                }
            }
        }
        
        if (metilInstruction.AdditionalParameters.ContainsKeyString(DensityKey))
        {
            if (double.TryParse(
                    metilInstruction.AdditionalParameters.GetValueFromKey(DensityKey).ToString(), 
                    NumberStyles.Float,
                    CultureInfo.InvariantCulture,
                    out double valueArgument))
            {
                // Density only updates the stored value and adds nothing to the list.
                if (valueArgument != Density)
                {
                    Density = valueArgument;
                }
            }
        }

        // An empty list becomes null, so callers get null both for missing parameters and for
        // unchanged or unparsable values.
        if (keyValuePair.Count == 0) return null;
        
        return keyValuePair;
    }
}
