/*
 * Turns one scanner report (operation, user value, progress fraction, data pointer and size) into
 * event arguments and raises ScanerMsg at once on the calling thread. With no subscriber, the
 * report is dropped.
 */
using System;

namespace ScanerDemo
{
	public class ScanerCallbackManager
	{
		#region Enums and constants
		public enum ScanerOperation
		{
			Operation_ScanComplete,
			Operation_Progress
		}
		#endregion

		#region Events
		public delegate void ScanerCallbackEventHandler(object sender, ScanerCallbackEventArgs args);
		public event ScanerCallbackEventHandler ScanerMsg;
		#endregion

		public class ScanerCallbackEventArgs : EventArgs
		{
			public readonly int userdata;
			/// <summary>
			/// The pointer is passed on as given; the bytes it points to are not copied here.
			/// </summary>
			public readonly IntPtr data;
			public readonly int datasize;
			public readonly ScanerOperation op_code;
			public readonly float percents;

			public ScanerCallbackEventArgs(ScanerOperation _opcode, int _UserData, float _Percents, IntPtr _Data, int _DataSize)
			{
				op_code = _opcode;
				userdata = _UserData;
				data = _Data;
				datasize = _DataSize;
				percents = _Percents;
			}
		}

		#region Internal Methods
		protected void OnScanerMsg(ScanerCallbackEventArgs e)
		{
			// An exception from a handler is caught and dropped, so it never reaches the sender,
			// and any handlers after it in the list are skipped.
			try
			{
				if (ScanerMsg != null)
					ScanerMsg(this, e);
			}
			catch (Exception)
			{
			}
		}

		public void DoSendScanerMsg(ScanerOperation op_code, int nUserData, float Percents,
			IntPtr pData, int DataSize)
		{
			ScanerCallbackEventArgs args = new ScanerCallbackEventArgs(op_code, nUserData, Percents, pData, DataSize);
			OnScanerMsg(args);
		}
		#endregion
	}
}
