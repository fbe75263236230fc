/*
 * Wraps a native WIA scanning library around one object handle held in m_object. Construction
 * builds the callback delegates and, when asked, creates the handle and its manager through a
 * Caller that rethrows failures. Each public operation follows the same path: it throws
 * EmptyWIAObjectException while the handle is zero, logs a line to the optional text box, calls
 * the native function, passes the result to Debuggi.WriteLine and TraceError, and throws
 * CommonException when TraceError reports a negative code. Dispose or the finalizer deletes the
 * handle and zeroes it, so later guarded calls throw.
 */
using System;
using System.Windows.Forms;

namespace ScanerDemo
{
	#region CLASS WiaHelper

	/// <summary>
	/// Zero in m_object means no handle exists or it was deleted; every method that calls the
	/// library with the handle, apart from creation and deletion, checks for zero first.
	/// </summary>
	public class WiaHelper: ScanerCallbackManager, IDisposable
	{
		#region data members

		// handle of WIA object
		private int m_object;

		// log window
		private TextBox m_log;
		// parent window
		private Form m_Parent;

		/// <summary>
		/// Built with false, so an exception from the wrapped call is rethrown to the caller rather
		/// than shown in a message box.
		/// </summary>
		private Caller m_Caller;

		/// <summary>
		/// The delegates live in fields so they stay referenced as long as this helper; each
		/// transfer hands them to native code, and a delegate built inline for one call could be
		/// collected while native code still holds it.
		/// </summary>
		private Wia_Def.Get_Data_Func m_GetDataProc;
		private Wia_Def.Progress_Func m_ProgressProc;
		#endregion

		#region private member functions
		/// <summary>
		/// Shared by both constructors; the three-argument constructor sets m_Parent and m_log
		/// before calling it, so CreateWiaObject can already log to the text box.
		/// </summary>
		private void InitWiaHelper(bool bInit)
		{
			m_Caller = new Caller(false);

			// WiaCallbackClass receives this instance before the delegates pointing at its static
			// callbacks are created.
			WiaCallbackClass.Init(this);
			m_GetDataProc = new Wia_Def.Get_Data_Func(WiaCallbackClass.CallbackFunc_GetData);
			m_ProgressProc = new Wia_Def.Progress_Func(WiaCallbackClass.CallbackFunc_Progress);

			// With bInit false no handle is made, and guarded calls throw EmptyWIAObjectException
			// until CreateWiaObject runs; with true, a creation failure is rethrown out of the
			// constructor.
			if(bInit)
				m_Caller.CallDemoFunc(m_Parent, new Caller.DemoFunc(CreateWiaObject));
		}

		#endregion
		/// <summary>
		/// Leaves m_Parent and m_log null, so AddLog writes nothing and SelectDeviceUI, which reads
		/// the parent's window handle, needs the other constructor.
		/// </summary>
		public WiaHelper(bool bInit)
		{
			InitWiaHelper(bInit);
		}

		public WiaHelper(bool bInit, Form parent, TextBox logWnd)
		{
			m_log = logWnd;

			m_Parent = parent;

			InitWiaHelper(bInit);
		}

		/// <summary>
		/// Runs only when Dispose was never called, because Dispose suppresses finalization.
		/// </summary>
		~WiaHelper()
		{
			Dispose();
		}
		#region IDisposable Members

		public void Dispose()
		{
			// DeleteWiaObject checks the handle again, so a repeated Dispose makes no native call.
			if(m_object != 0)
			{
				DeleteWiaObject();
			}

			m_object = 0;

			GC.SuppressFinalize(this);
		}

		#endregion
		#region public member functions

		public void AddLog(string s)
		{
			Common.AppendToTextBox(m_log, s);
		}

		/// <summary>
		/// Creation takes two native steps in order, the object and then its manager, and both must
		/// succeed or the method throws.
		/// </summary>
		public void CreateWiaObject()
		{
			//UNLOCK KEY FOR SDK
			string UnlockKey = "Enter here real unlock key";
			//DEVELOPER CODE
			string DeveloperCode = "Enter here real dev code";

			AddLog("Trying to create WIA object:");

			m_object =  Wia_Def.SXC_CreateWiaObject(UnlockKey, DeveloperCode);

			Debuggi.WriteLine("SXC_CreateWiaObject", m_object, false);

			// A zero handle means the native call failed; m_object stays zero, so the helper
			// remains empty.
			if(m_object == 0)
			{
				AddLog("ERROR");
				throw new CommonException("SXC_CreateWiaObject", "Can't create WIA object");
			}

			AddLog("SUCCESS");

			AddLog("Initializing WIA library...");

			int nRet =  Wia_Def.SXC_CreateWIAManager(m_object);

			Debuggi.WriteLine("SXC_CreateWiaManager", m_object, false);

			// When the manager cannot be set up, the new handle is deleted and zeroed before
			// throwing, leaving the helper as if creation never happened.
			if(!TraceError(nRet))
			{
				DeleteWiaObject();
				throw new CommonException("SXC_CreateWiaManager", "Can't initialize WIA object");
			}
		}

		/// <summary>
		/// Zeroing after deletion makes repeat calls, and the later Dispose, skip the native
		/// delete; the native return value is only passed to Debuggi.WriteLine.
		/// </summary>
		public void DeleteWiaObject()
		{
			if(m_object != 0)
			{
				int Ret =  Wia_Def.SXC_DeleteWiaObject(m_object);

				Debuggi.WriteLine("SXC_DeleteWiaObject", Ret, false);

				m_object = 0;
			}
		}

		/// <summary>
		/// The selection dialog is owned by the parent form's window handle.
		/// </summary>
		public void SelectDeviceUI()
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Selecting device UI...");

			int nRet =  Wia_Def.SXC_WIASelectDeviceGUI(m_object, m_Parent.Handle);

			Debuggi.WriteLine("SXC_WIASelectDeviceGUI", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIASelectDeviceGUI", "Can't select device using UI");
		}

		public void SelectDeviceByID(string DevID)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Selecting device by ID...");

			int nRet =  Wia_Def.SXC_WIASelectDeviceByID2(m_object, DevID);

			Debuggi.WriteLine("SXC_WIASelectDeviceByID2", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIASelectDeviceByID2", "Can't select device by ID");
		}

		public void GetDevicesNumber(out int DevNum)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Getting Devices number...");

			int nRet =  Wia_Def.SXC_WIAGetDeviceNumber(m_object, out DevNum);

			Debuggi.WriteLine("SXC_WIAGetDeviceNumber", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIAGetDeviceNumber", "Can't retrieve devices count");
		}

		public void GetDeviceInfo(ref Wia_Def.WIA_Device_Information pInfo)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Getting Device information...");

			int nRet =  Wia_Def.SXC_WIAGetDeviceInfo(m_object, ref pInfo);

			Debuggi.WriteLine("SXC_WIAGetDeviceInfo", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIAGetDeviceInfo", "Can't retrieve device information");
		}

		/// <summary>
		/// DevNum must be at least 1. With zero, an empty array goes to the native call.
		/// </summary>
		public void GetAllDevices(int DevNum, out Wia_Def.WIA_Device_Information[] pInfo)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Getting all devices...");

			// One default entry per requested device; for DevNum 3, three structures go to the
			// native call to be filled.
			Wia_Def.WIA_Device_Information[] InfoArr = new Wia_Def.WIA_Device_Information[DevNum];

				// The whole array of DevNum entries is marshaled to native code and back, and DevNum
				// tells it how many entries there are.
				int nRet =  Wia_Def.SXC_WIAGetAllDevices(m_object, InfoArr, DevNum);

			Debuggi.WriteLine("SXC_GetSourcesInfo", nRet);

			// pInfo is assigned before the error check, so the caller's variable holds the array
			// even when the call fails and the exception follows.
			pInfo = InfoArr;

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIAGetAllDevices", "Can't retrieve devices");
		
		}

		public void SetColorMode(int mode)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Setting color mode...");

			int nRet =  Wia_Def.SXC_WIASetColorMode(m_object, mode);

			Debuggi.WriteLine("SXC_WIASetColorMode", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIASetColorMode", "Can't set color mode");
		}

		/// <summary>
		/// Transfers without a dialog, handing the stored delegates to the native call rather than
		/// new ones.
		/// </summary>
		public void Scan()
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Scanning...");
			
			int nRet =  Wia_Def.SXC_WIADoTransfer(m_object, m_GetDataProc, 0, 1, m_ProgressProc, 0);

			Debuggi.WriteLine("SXC_WIADoTransfer", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIADoTransfer", "Can't do transfer");
		}

		/// <summary>
		/// Same arguments as Scan, sent to the GUI variant of the native transfer.
		/// </summary>
		public void ScanUI()
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Scanning...");

			int nRet =  Wia_Def.SXC_WIADoTransferGUI(m_object, m_GetDataProc, 0, 1, m_ProgressProc, 0);

			Debuggi.WriteLine("SXC_WIADoTransferGUI", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIADoTransferGUI", "Can't do transfer");
		}

		/// <summary>
		/// Both branches carry their own handle check, so this overload needs none.
		/// </summary>
		public void Scan(bool bUI)
		{
			if(bUI)
				ScanUI();
			else
				Scan();
		}

		/// <summary>
		/// Both bounds come from one native call and are meaningful only when TraceError reports
		/// success; otherwise the method throws.
		/// </summary>
		public void GetMinMax_XRes(out int minVal, out int maxVal)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Getting minimal & maximal X resolution...");

			int nRet =  Wia_Def.SXC_WIAGetMinMax_XRes(m_object, out minVal, out maxVal);

			Debuggi.WriteLine("SXC_WIAGetMinMax_XRes", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIAGetMinMax_XRes", "Can't retrieve max & min X resolution");
		}

		public void GetMinMax_YRes(out int minVal, out int maxVal)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Getting minimal & maximal Y resolution...");

			int nRet =  Wia_Def.SXC_WIAGetMinMax_YRes(m_object, out minVal, out maxVal);

			Debuggi.WriteLine("SXC_WIAGetMinMax_YRes", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIAGetMinMax_YRes", "Can't retrieve max & min Y resolution");
		}

		public void GetCurXYRes(out int xRes, out int yRes)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Getting current X & Y resolution...");

			int nRet =  Wia_Def.SXC_WIAGetCurXYRes(m_object, out xRes, out yRes);

			Debuggi.WriteLine("SXC_WIAGetCurXYRes", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIAGetCurXYRes", "Can't retrieve current X & Y resolution");
		}

		/// <summary>
		/// The values are passed on unchecked, so any range limit is applied by the native call;
		/// GetMinMax_XRes and GetMinMax_YRes report the bounds.
		/// </summary>
		public void SetCurXYRes(int xRes, int yRes)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Setting current X & Y resolution...");

			int nRet =  Wia_Def.SXC_WIASetCurXYRes(m_object, xRes, yRes);

			Debuggi.WriteLine("SXC_WIASetCurXYRes", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIASetCurXYRes", "Can't set current X & Y resolution");
		}

		public void GetOpticalXRes(out int val)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Getting optical X resolution...");

			int nRet =  Wia_Def.SXC_WIAGetOpticalXRes(m_object, out val);

			Debuggi.WriteLine("SXC_WIAGetOpticalXRes", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIAGetOpticalXRes", "Can't retrieve optical X resolution");
		}
		
		public void GetOpticalYRes(out int val)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Getting optical Y resolution...");

			int nRet =  Wia_Def.SXC_WIAGetOpticalYRes(m_object, out val);

			Debuggi.WriteLine("SXC_WIAGetOpticalYRes", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIAGetOpticalYRes", "Can't retrieve optical Y resolution");
		}

		public void GetMaxWH(out int w, out int h)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Getting maximal width & height...");

			int nRet =  Wia_Def.SXC_WIAGetMaxWH(m_object, out w, out h);

			Debuggi.WriteLine("SXC_WIAGetMaxWH", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIAGetMaxWH", "Can't retrieve width & height");
		}

		/// <summary>
		/// The structure goes by reference so the native call can fill the caller's copy.
		/// </summary>
		public void GetHandlingInfo(ref Wia_Def.WIA_Handling_Information pHandling)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Getting handling information...");

			int nRet =  Wia_Def.SXC_WIAGetHandlingInfo(m_object, ref pHandling);

			Debuggi.WriteLine("SXC_WIAGetHandlingInfo", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIAGetHandlingInfo", "Can't retrieve handling information");
		}


		public void SelectHandler(int mode)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Selecting handler...");

			int nRet =  Wia_Def.SXC_WIASelectHandler(m_object, mode);
			
			Debuggi.WriteLine("SXC_WIASelectHandler", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIASelectHandler", "Can't selecting handler");
		}

		/// <summary>
		/// Passed by reference, matching the native signature; no range check is made here.
		/// </summary>
		public void SetScanGeometry(ref Wia_Def.WIA_Scan_Geometry pScanGeom)
		{
			if(m_object == 0)
				throw new EmptyWIAObjectException();

			AddLog("Setting scanning geometry...");

			int nRet =  Wia_Def.SXC_WIASetScanGeometry(m_object, ref pScanGeom);
			
			Debuggi.WriteLine("SXC_WIASetScanGeometry", nRet, false);

			if(!TraceError(nRet))
				throw new CommonException("SXC_WIASetScanGeometry", "Can't setting scanning geometry");
		}
		
		#endregion
		#region private helper functions
		/// <summary>
		/// Zero, or a positive count, is success. Codes -1 to -4 are logged with their text, and any
		/// other negative code logs an empty line; a negative code returns false.
		/// </summary>
		private bool TraceError(int hr)
		{
			if(hr >= 0)
			{
				AddLog("  >>> Operation Successful");
				return true;
			}

			string err = "";
			// Case labels must be compile-time constants, so the Wia_Def error codes it matches
			// must be constants.
			switch(hr)
			{
				case Wia_Def.WIA_ERR:
					err = "WIA: Unknown Error";
					break;
				case Wia_Def.WIA_ERR_NO_DEV_MAN:
					err = "WIA: Invalid Device Name";
					break;
				case Wia_Def.WIA_ERR_NO_DEV_ITEM:
					err = "WIA: Invalid Device Item";
					break;
				case Wia_Def.WIA_ERR_INVALID_ARG:
					err = "WIA: Invalid Argument";
					break;
			}

			AddLog(err);
			return false;
		}
		#endregion
	}

	#endregion
}
