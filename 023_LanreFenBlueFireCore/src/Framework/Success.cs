/*
 * Boolean result that may carry an Error and converts implicitly to and from bool, and from Error.
 * The parameterless and Error-only constructors give a failure, and ToString returns the flag's
 * text, "True" or "False".
 */
using LanreFen.BlueFire.Core.StatusObjects.ErrorObjects;

namespace LanreFen.BlueFire.Core.Framework;

public class Success
{
    public static Success True { get; } = new Success(true);
    public static Success False { get; } = new Success(false);

    private readonly bool _success;

    public Success()
    {
        _success = false;
    }

    public Success(bool value)
    {
        _success = value;
    }

    public Success(bool value, Error error)
    {
        _success = value;
        Error = error;
    }

    public Success(Error message)
    {
        _success = false;
        Error = message;
    }

    public override string ToString()
    {
        return _success.ToString();
    }

    public Error? Error { get; set; }

    public static implicit operator bool(Success o)
    {
        return o._success;
    }

    /// <summary>
    /// Each conversion from bool creates a new instance instead of reusing True or False.
    /// </summary>
    public static implicit operator Success(bool o)
    {
        return new Success(o);
    }

    public static implicit operator Success(Error error)
    {
        return new Success(error);
    }
}
