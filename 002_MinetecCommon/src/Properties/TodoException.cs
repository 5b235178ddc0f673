/*
 * Defines an exception that carries three pieces of text about a failure: its cause, the action
 * that failed and what still has to be done. All three are kept in the exception's Data dictionary
 * rather than in fields, so the protected serialization constructor restores them with the rest of
 * the base state. Message is taken from Cause.
 */
using System;
using System.Runtime.Serialization;

namespace Minetec.Common.Properties
{
    /// <summary>
    /// La class TodoException permet de lancer une exception avec un todo à la clef.
    /// </summary>
    [Serializable]
    public class TodoException : Exception
    {
        public TodoException()
        {
        }

        protected TodoException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        public TodoException(string cause, string failedAction)
            : this(cause, failedAction, "?", null)
        {
        }

        public TodoException(string cause, string failedAction, string todo)
            : this(cause, failedAction, todo, null)
        {
        }

        /// <summary>
        /// The base message is empty because Message is overridden to return Cause.
        /// </summary>
        public TodoException(string cause, string failedAction, string todo,
            Exception inner)
            : base(string.Empty, inner)
        {
            Cause = cause;
            FailedAction = failedAction;
            Todo = todo;
        }

        /// <summary>
        /// Returns null when Cause was never set, as with the parameterless constructor.
        /// </summary>
        public override string Message
        {
            get { return Cause; }
        }

        public string Cause
        {
            get { return (string)Data["Cause"]; }
            set { Data["Cause"] = value; }
        }

        public string FailedAction
        {
            get { return (string)Data["FailedAction"]; }
            set { Data["FailedAction"] = value; }
        }

        public string Todo
        {
            get { return (string)Data["Todo"]; }
            set { Data["Todo"] = value; }
        }

        /// <summary>
        /// Exposes the base HResult as read-only through this type.
        /// </summary>
        public int HResult
        {
            get { return base.HResult; }
        }
    }
}
