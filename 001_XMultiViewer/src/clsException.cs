/*
 * Defines two exception types for viewer failures: UnexpectedViewException puts a viewer prefix on
 * its message, while ExpectedViewException passes the message through unchanged.
 */
#region

using System;

#endregion

namespace XMultiViewer
{
    public class UnexpectedViewException : Exception
    {
        public UnexpectedViewException()
        {
            // Nothing
        }

        public UnexpectedViewException(string message) : base("Viewer : " + message)
        {
            // Nothing
        }

        public UnexpectedViewException(string message, Exception inner)
            : base("Viewer : " + message, inner)
        {
            // Nothing
        }

        /// <summary>
        /// The message is built from inner.Message, so inner must not be null here; a null argument
        /// raises NullReferenceException before the base constructor runs.
        /// </summary>
        public UnexpectedViewException(Exception inner)
            : base("Viewer unknow error : " + inner.Message, inner)
        {
            // Nothing
        }
    }

    public class ExpectedViewException : Exception
    {
        public ExpectedViewException()
        {
            // Nothing
        }

        public ExpectedViewException(string message) : base(message)
        {
            // Nothing
        }

        public ExpectedViewException(string message, Exception inner) : base(message, inner)
        {
            // Nothing
        }
    }
}
