/*
 * An exception that carries a title alongside the standard message. It is built from the two
 * strings or from an ErrorMessage.
 */
using System;

namespace ConfigServerInterface
{
    /// <summary>
    /// Exception class for the Measurement Strategy API
    /// </summary>
    public class MeasurementStrategyAPIException : Exception
    {
        public string messageTitle { get; set; }

        public MeasurementStrategyAPIException(string messageTitle, string message)
            : base(message)
        {
            this.messageTitle = messageTitle;
        }

        /// <summary>
        /// The ErrorMessage argument is dereferenced, so passing null throws before the base
        /// constructor runs.
        /// </summary>
        public MeasurementStrategyAPIException(ErrorMessage messages)
            : this(messages.title, messages.text)
        {
        }
    }
}
