using System;

namespace Weldetec.Software.CalleNo.Exceptions
{
    /// <summary>
    /// Represents an Error Report Expected Parameter Error Message.
    /// </summary>
    [Serializable()]
    public class ExpectedParamException : ExpectedValidationException
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ExpectedParamException"/>.
        /// </summary>
        /// <param name="message">Message to be displayed on UserError</param>
        public ExpectedParamException(string message) :
            base(message) { }
    }
}
