/*
 * Pairs a message title with its text; note that the constructor takes the text first and the
 * title second.
 */
namespace ConfigServerInterface
{
    public class ErrorMessage
    {
        public string title { get; set; }
        public string text { get; set; }

        public ErrorMessage(string text, string title)
        {
            this.title = title;
            this.text = text;
        }
    }
}
