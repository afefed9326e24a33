using System;

/// <summary>
/// The C runtime's lround as the item properties call it: the nearest integer, halves away from zero.
/// </summary>
internal static class Module1
{
    internal static int lround(double value)
    {
        return (int)Math.Round(value, MidpointRounding.AwayFromZero);
    }
}
