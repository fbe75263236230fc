using System;

namespace ScanerDemo
{
	public class TwainCallbackClass
	{
		/// <summary>
		/// Static, so Init must run before the library first calls CallbackFunc. Otherwise m_th is
		/// null and the exception is swallowed.
		/// </summary>
		private static TwainHelper m_th;

		#region Callback helper functions declaration
		public static void Init(TwainHelper th)
		{
			m_th = th;
		}

		public static void CallbackFunc(int userData, IntPtr pData, int DataSize)
		{
			try
			{
				m_th.AddLog("Got data from scaner. DataSize is: " + DataSize.ToString());

				// A zero size or a null pointer marks the end of the transfer, and nothing is
				// forwarded.
				if (DataSize == 0 || pData == IntPtr.Zero)
				{
					m_th.AddLog("End of data transfer");
					return;
				}
				// Percents is always passed as 0.
				m_th.DoSendScanerMsg(ScanerCallbackManager.ScanerOperation.Operation_ScanComplete, userData, 0, pData, DataSize);
			}
			catch (Exception)
			{
			}
		}
		#endregion
	}
}
