/*
 * Static entry points that native scanning code calls back, forwarding data and progress to the
 * one WiaHelper passed to Init and ignoring any exception.
 */
using System;

namespace ScanerDemo
{
	public class WiaCallbackClass
	{
		private static WiaHelper m_wh;

		public static void Init(WiaHelper wh)
		{
			m_wh = wh;
		}

		public static void CallbackFunc_GetData(int userData, IntPtr pData, int DataSize)
		{
			try
			{
				m_wh.AddLog("Got data from scaner. DataSize is: " + DataSize.ToString());
				// A zero size or a null pointer marks the end of transfer, so nothing is
				// forwarded.
				if(DataSize == 0 || pData == IntPtr.Zero) 
				{
					m_wh.AddLog("End of data transfer");
					return;
				}
				m_wh.DoSendScanerMsg(ScanerCallbackManager.ScanerOperation.Operation_ScanComplete, userData, 0, pData, DataSize);

			}
			catch(Exception)
			{
			}
		}

		public static int CallbackFunc_Progress(int userData,	float PerCents)
		{
			try
			{
				m_wh.DoSendScanerMsg(ScanerCallbackManager.ScanerOperation.Operation_Progress, userData, PerCents, IntPtr.Zero, 0);
			}
			catch(Exception)
			{
			}
			return 0;
		}
	}
}
