/*
 * Exception for adapter load failures that can carry a list of messages and a list of inner
 * exceptions; Details joins the messages.
 */
using System;
using System.Collections.Generic;
using System.Text;
using Microsoft.Practices.ObjectBuilder2;

namespace Honeycomb.Core.Registration
{
    public class AdapterLoadException : Exception
    {
        public IEnumerable<string> Messages { get; set; }
        public List<Exception> Exceptions { get; set; }

        public string Details
        {
            get
            {
                var message = new StringBuilder();
                // Each message is followed by a line break, so messages "a" and "b" give "a\nb\n".
                Messages.ForEach(i_X => message.AppendLine(i_X));
                return message.ToString();
            }
        }

        public AdapterLoadException(string i_Message) : base(i_Message) { }
    }
}
