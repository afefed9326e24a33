/*
 * Carries a title and a message for progress reporting as two virtual string properties. Both
 * start as null and callers can set them freely.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress.Extensions;

public class ProgressMessage : IProgressMessage
{
    public ProgressMessage()
	{
		this._title = null;
		this._message = null;
	}

    public virtual string Title
    {
        get
        {
            return this._title;
        }
        set
        {
            this._title = value;
        }
    }

    public virtual string Message
    {
        get
        {
            return this._message;
        }
        set
        {
            this._message = value;
        }
    }


    private string _title;

    private string _message;
}
