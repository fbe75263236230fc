using System;
using System.Windows.Forms;
using ScanerDemo;

namespace ScanerDemo
{
	#region "Exseptions"

	/// <summary>
	/// Base for errors raised when a required object was not created; the parameterless form uses a
	/// default message.
	/// </summary>
	public class EmptyObjectException:System.ApplicationException
	{
	// /Summary: This exception should be generated when an objec was not created
		public EmptyObjectException(string message):base(message)
		{
		}
		public EmptyObjectException():base("The object is not created")
		{
		}
	}

	internal sealed class EmptyTwainObjectException:EmptyObjectException
	{
		// /Summary: This exception should be generated when an TWAIN objec was not created

		public readonly string m_Description;
		/// <summary>
		/// Only this constructor sets m_Description; the message constructor leaves it null, and
		/// Message here stays the base default.
		/// </summary>
		public EmptyTwainObjectException(){ m_Description = "TWAIN object is not created"; }
		public EmptyTwainObjectException(string message):base(message){}
	}

	internal sealed class EmptyWIAObjectException:EmptyObjectException
	{
		public readonly string m_Description;
		public EmptyWIAObjectException(){ m_Description = "WIA object is not created"; }
		public EmptyWIAObjectException(string message):base(message){}
	}
#endregion
#region "Common exception"
	internal sealed class CommonException: System.ApplicationException
	{
		public readonly string FunctionName;
		/// <summary>
		/// libfunc names the library function that failed, kept apart from the message text.
		/// </summary>
		public CommonException(string libfunc, string message):base(message)
		{
			FunctionName = libfunc;
		}
	}

	#endregion
}
