/*
 * A sealed exception with no added state; the message constructor only forwards to Exception.
 */
using System;

/// <summary>
/// 创建Twain对象失败时引发的异常
/// </summary>
internal sealed class TwainCreateObjectException : Exception
{
	public TwainCreateObjectException()
	{
	}

	public TwainCreateObjectException(string message) : base(message)
	{
	}
}
