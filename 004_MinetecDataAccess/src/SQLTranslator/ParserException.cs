/*
 * Exception for translator parse failures, carrying the cause as its message.
 */
using System;

namespace Minetec.DataAccess.SQLTranslator
{
	internal class ParserException : Exception
	{
		public ParserException(string cause, string failedAction, string todo) : base(cause)
		{
		}

		/// <summary>
		/// Returns only the message, without the type name or stack trace.
		/// </summary>
		public override string ToString()
		{
			return Message;
		}
	}
}
