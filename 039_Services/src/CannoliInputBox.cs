using System.Windows.Forms;

namespace Cannoli.Services
{
    /// <summary>
    /// The name prompt that InputBoxNameRetriever asks for under Cannoli.Services: the WinForms Services.InputBox, its
    /// answer kept in Response.
    /// </summary>
    public class InputBox
    {
        public string Response { get; private set; }

        /// <summary>True when the prompt is confirmed with OK.</summary>
        public bool ShowDialog(string prompt, string defaultValue)
        {
            string value = defaultValue;
            bool ok = global::Services.InputBox.Display(prompt, prompt, ref value) == DialogResult.OK;
            Response = value;
            return ok;
        }
    }
}
