/*
 * Wraps one native TWAIN handle, kept in m_object, so that a Windows Forms program can create it,
 * pick and open a scanner source, read and change capabilities, and start a scan. A constructor
 * can create the handle through a Caller, and Dispose or DeleteTwainObject deletes it and sets the
 * field back to zero. Each scanning method works the same way. It throws EmptyTwainObjectException
 * while the handle is zero, writes a log line and calls the matching Twain_Def function. It then
 * echoes the result to Debuggi and passes the code to TraceError, throwing CommonException when
 * that returns false. Scanned data comes back through a delegate that CreateTwainObject registers
 * with the native library.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace ScanerDemo
{
	public class TwainHelper : ScanerCallbackManager, IDisposable
	{
		#region Private Members
		/// <summary>
		/// Native TWAIN object handle returned by SXC_CreateTwainObject. Zero means no object
		/// exists, and every public scanning method checks for zero before it touches the native
		/// library.
		/// </summary>
		private int m_object = 0;
		/// <summary>
		/// Static, so one log box is shared by all instances. The three-argument constructor
		/// overwrites it for everyone, and the one-argument constructor keeps whatever an earlier
		/// instance set.
		/// </summary>
		private static TextBox m_log;
		private Form m_Parent;
		private Caller m_Caller;
		/// <summary>
		/// Holding the delegate in a field keeps the object handed to SXC_SetProc referenced by
		/// this helper for as long as native code may call it back.
		/// </summary>
		private Twain_Def.Get_Data_Func m_CallbackFunc;

		private void InitTwainHelper(bool bInit)
		{
			// Created before anything else because the optional CreateTwainObject call below runs
			// through it.
			m_Caller = new Caller(false);

			// Hands this helper to TwainCallbackClass before the delegate for its static
			// CallbackFunc is built and later registered.
			TwainCallbackClass.Init(this);
			m_CallbackFunc = new Twain_Def.Get_Data_Func(TwainCallbackClass.CallbackFunc);

			// With bInit false no handle is created, and the caller must run CreateTwainObject
			// before any scanning method, or those methods throw EmptyTwainObjectException.
			if(bInit)
				m_Caller.CallDemoFunc(m_Parent, new Caller.DemoFunc(CreateTwainObject));
		}
		#endregion

		#region Constructors & Destructor
		/// <summary>
		/// Leaves m_Parent null and m_log as it was, so bInit here passes a null parent to
		/// CallDemoFunc.
		/// </summary>
		public TwainHelper(bool bInit)
		{
			InitTwainHelper(bInit);
		}

		public TwainHelper(bool bInit, Form parent, TextBox logWnd)
		{
			m_log = logWnd;
			m_Parent = parent;
			InitTwainHelper(bInit);
		}

		/// <summary>
		/// Routes to Dispose, so a handle that was never released explicitly is deleted when the
		/// helper is collected.
		/// </summary>
		~TwainHelper()
		{
			Dispose();
		}
		#endregion

		#region IDisposable Members
		public void Dispose()
		{
			// Only a nonzero handle is deleted. Because the field is reset to zero, a second
			// Dispose call does nothing native.
			if(m_object != 0)
			{
				DeleteTwainObject();
			}
			m_object = 0;
			// Stops the finalizer from running Dispose again after an explicit call.
			GC.SuppressFinalize(this);
		}
		#endregion

		#region Service members (AddLog)
		public void AddLog(string s)
		{
			Common.AppendToTextBox(m_log, s);
		}
		#endregion

		#region Scaning Functions
		/// <summary>
		///	Shows UI of scaner selection to the user
		/// </summary>
		public void SelectTwainSourceUI()
		{
			if (m_object == 0) throw(new	EmptyTwainObjectException());

			AddLog("Select source UI...");

			// Negative return codes count as failure in TraceError, which has already logged the
			// error text by the time the exception below is thrown.
			int lRes = Twain_Def.SXC_SelectSourceGUI(m_object);
			Debuggi.WriteLine("SXC_SelectSourceGUI", lRes);
			if(!TraceError(lRes))
			{
				throw(new CommonException("SXC_SelectSourceGUI", "Can't select source via UI"));
			}
			else AddLog("Source selected succesfuly!");
		}
		
		/// <summary>
		///	Creates TWAIN object 
		/// </summary>
		public void CreateTwainObject()
		{
			string unlock = "Enter here real unlock key";
			string  dev = "Enter here real dev code";

			AddLog("Trying to create TWAIN object:");
			// A nonzero result is the new handle. Zero means creation failed, and the method
			// throws before trying to initialise.
			m_object = Twain_Def.SXC_CreateTwainObject(unlock, dev);

			Debuggi.WriteLine("SXC_CreateTwainObject", m_object, false);

			if (m_object == 0)
			{
				AddLog("ERROR");
				throw(new CommonException("SXC_CreateTwainObject", "Can't create TWAIN object"));
			}
			else AddLog("SUCCESS");

			AddLog("Initializing TWAIN library...");
			// Initialisation must follow creation. If it fails, the handle is deleted first so
			// m_object is zero again when the exception leaves.
			int l_res = Twain_Def.SXC_InitTwain(m_object);

			Debuggi.WriteLine("SXC_InitTwain", m_object, false);
			if(!TraceError(l_res))
			{
				DeleteTwainObject();
				throw(new CommonException("SXC_InitTwain", "Can't initialize TWAIN object"));
			}
			
			// Registers the callback delegate with user data 0. The result only goes to Debuggi
			// and is not passed to TraceError, so a failed registration does not throw.
			l_res = Twain_Def.SXC_SetProc(m_object ,m_CallbackFunc, 0);
			Debuggi.WriteLine("SXC_Proc", l_res);
		}

		/// <summary>
		///	Deletes existing TWAIN object
		/// </summary>
		public void DeleteTwainObject()
		{
			if(m_object != 0)
			{
				// The delete result is only logged, and the field is cleared whatever it returned,
				// so a later Dispose will not delete the same handle again.
				int lRes = Twain_Def.SXC_DeleteTwainObject(m_object);

				Debuggi.WriteLine("SXC_DeleteTwainObject", lRes, false);
				m_object = 0;
			}
		}

		/// <summary>
		///  Shows user interface for selecting scaning options, starts scaning process and transfers 
		///  digital image from scaner to a parent's window 
		/// </summary>
		/// <param name="Parent">Parent's window handle</param>
		/// <param name="bShowUI">True - show scaner user interface, false - start scaning without showing UI</param>
		public void Scan( Form Parent, bool bShowUI )
		{
			if (m_object == 0) throw( new EmptyTwainObjectException() );

			AddLog("Start scaning using UI...");

			int lRes;
			
			// The form's window handle is passed as the parent, and bShowUI decides whether the
			// source's own dialog is shown before scanning. Any image data arrives later through
			// the registered callback, not as a return value here.
			lRes = Twain_Def.SXC_EnableSource(m_object, Parent.Handle, bShowUI);

			Debuggi.WriteLine("SXC_EnableSource", lRes);

			if (!TraceError(lRes))
			{
				throw (new CommonException("SXC_EnableSource", "Can't Enable Source"));
			}
		}

		public void OpenSource()
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Open Data Source...");
			
			int lRes = Twain_Def.SXC_OpenSource(m_object);

			Debuggi.WriteLine("SXC_OpenSource", lRes);

			if(!TraceError(lRes))
				throw(new	CommonException("SXC_OpenSource", "Can't open source"));
		}
		
		public void GetDS_Status()
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			// One flag is reused for all four queries. Each call overwrites it through ref before
			// its result is logged.
			bool bStatus = false;
			AddLog("Is Data Source Manager Opened?   ");

			// The four status queries run in order, and the first one that fails throws, so the
			// later ones are neither asked nor logged.
			int lRes = Twain_Def.SXC_IsDSMOpened(m_object, ref bStatus);

			Debuggi.WriteLine("SXC_IsDSMOpened", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_IsDSMOpened", "Can't retrieve manager \"OPEN\" status"));
			else AddLog(bStatus == true ? "Opened" : "Not Opened");

			AddLog("Is Data Source selected?   ");

			lRes = Twain_Def.SXC_IsDSSelected(m_object, ref bStatus);
			
			Debuggi.WriteLine("SXC_IsDSSelected", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_IsDSSelected", "Can't retrieve DS \"SELECT\" status"));
			else AddLog(bStatus == true ? "Selected" : "Not Selected");
			
			AddLog("Is Data Source Opened?   ");

			lRes = Twain_Def.SXC_IsDSOpened(m_object, ref bStatus);
			
			Debuggi.WriteLine("SXC_IsDSOpened", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_IsDSOpened", "Can't retrieve DS \"OPEN\" status"));
			else AddLog(bStatus == true ? "Opened" : "Not Opened");

			AddLog("Is Data Source Enabled?   ");

			lRes = Twain_Def.SXC_IsDSEnabled(m_object, ref bStatus);
			
			Debuggi.WriteLine("SXC_IsDSEnabled", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_IsDSEnabled", "Can't retrieve DS \"ENABLE\" status"));
			else AddLog(bStatus == true ? "Enabled" : "Not Enabled");
		
		}

		public void SelectDefaultDS()
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Selecting default TWAIN data source...");

			int lRes = Twain_Def.SXC_SelectDefaultSource(m_object);

			Debuggi.WriteLine("SXC_SelectDefaultSource", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_SelectDefaultSource", "Can't select default TWAIN source"));
		}

		public void GetNumberOfSources(out int SrcNum)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Number of sources...");

			int nSrcs;
			// The count is logged only on success. On failure the method throws before SrcNum is
			// assigned.
			int lRes = Twain_Def.SXC_GetNumberOfSources(m_object, out nSrcs);

			Debuggi.WriteLine("SXC_GetNumberOfSources", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetNumberOfSources", "Can't retrieve a number of sources"));
			else AddLog("Total number os TWAIN sources are: " + nSrcs.ToString());
			SrcNum = nSrcs;
		}

		/// <summary>
		/// SrcNum normally comes from GetNumberOfSources. With zero the result is an empty array,
		/// and a negative value fails at array creation before any native call.
		/// </summary>
		public void GetSoucresInfo(int SrcNum, out Twain_Def.TW_IDENTITY_4[] pData)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Getting data sources information...");

			Twain_Def.TW_IDENTITY_4[] srcs = new Twain_Def.TW_IDENTITY_4[SrcNum];
			
			int i;
			for (i=0; i<SrcNum; i++)
				srcs[i].Version = new Twain_Def.TW_VERSION_4();

			// Size of one identity record in its unmanaged layout. The buffer holds SrcNum of
			// these records back to back for the native call to fill.
			int srcSize = Marshal.SizeOf(typeof(Twain_Def.TW_IDENTITY_4));
			IntPtr buffer = Marshal.AllocHGlobal(srcSize * SrcNum);
			int lRes = Twain_Def.SXC_GetSourcesInfo(m_object, SrcNum, buffer);

			Debuggi.WriteLine("SXC_GetSourcesInfo", lRes);
			
			// Steps through the buffer one record at a time. For example, with a record size of S
			// and SrcNum 3, records are read at offsets 0, S and 2S.
			long ip = buffer.ToInt64();
			for (i=0; i<SrcNum; i++)
			{
				IntPtr bptr = new IntPtr(ip);
				// Each record is copied into a managed struct, replacing the Version set in the
				// loop above.
				srcs[i] = (Twain_Def.TW_IDENTITY_4) Marshal.PtrToStructure(bptr, typeof(Twain_Def.TW_IDENTITY_4));
				ip += srcSize;
			}
			// Freed once all records are copied, and before the result code is checked, so the
			// unmanaged buffer is released on the failure path too.
			Marshal.FreeHGlobal(buffer);

			// returned values
			pData = srcs;
			// pData is already assigned when this check throws, but a caller that catches the
			// exception does not receive it.
			if(!TraceError(lRes)) throw(new CommonException("SXC_GetSourcesInfo", "Can't retrieve source information"));
		}

		public void SelectSourceByID(ref Twain_Def.TW_IDENTITY_4 identity)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Seelcting source by its identity...");

			// Passed by ref, so the native call works on the caller's struct directly, typically
			// one element of the array from GetSoucresInfo.
			int lRes = Twain_Def.SXC_SelectSourceByIdentity(m_object, ref identity);

			Debuggi.WriteLine("SXC_SelectSourceByIdentity", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_SelectSourceByIdentity", "Can't select source by identity"));
		}

		public void CloseDS()
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Closing current data source...");

			int lRes = Twain_Def.SXC_CloseDS(m_object);

			Debuggi.WriteLine("SXC_CloseDS", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_CloseDS", "Can't close surrent data source"));
		}

		public void GetUnits(out int Supported, out int Current, out int Default)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Get units...");

			// The three out values come straight from the native call. Their encoding is whatever
			// the library uses, and this method does not interpret it.
			int lRes = Twain_Def.SXC_GetUnits(m_object, out	Supported, out Current, out Default);

			Debuggi.WriteLine("SXC_GetUnits", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetUnits", "Can't retrieve units"));
		}

		public void SetUnits(int units)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Set units...");

			int lRes = Twain_Def.SXC_SetUnits(m_object, units);

			Debuggi.WriteLine("SXC_SetUnits", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_SetUnits", "Can't set units"));
		}

		public void GetMaxWidth(out float mVal)
		{
			if(m_object == 0) throw(new  EmptyTwainObjectException());
			
			AddLog("Get maximum width...");

			// The out value is filled by the native call. It is meaningful only when TraceError
			// accepts the result, because otherwise the method throws.
			int lRes = Twain_Def.SXC_GetMaxWidth(m_object, out mVal);

			Debuggi.WriteLine("SXC_GetMaxWidth", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetMaxWidth", "Can't retrieve maximal width"));
		}

		public void GetMaxHeight(out float mVal)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Get maximum height...");
			
			int lRes = Twain_Def.SXC_GetMaxHeight(m_object, out mVal);

			Debuggi.WriteLine("SXC_GetMaxHeight", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetMaxHeight", "Can't retrieve maximal height"));
		}

		public void GetXOpticalRes(out float Val)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Get X optical resolution...");

			int lRes = Twain_Def.SXC_GetXOpticalRes(m_object, out Val);

			Debuggi.WriteLine("SXC_GetXOpticalRes", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetXOpticalRes", "Can't retrieve X optical resolution"));
		}

		public void GetYOpticalRes(out float Val)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Get Y optical resolution...");

			int lRes = Twain_Def.SXC_GetYOpticalRes(m_object, out Val);

			Debuggi.WriteLine("SXC_GetYOpticalRes", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetYOpticalRes", "Can't retrieve Y optical resolution"));
		}

		public void GetXResolutionInfo(out float Min_val, out float Max_val, out float Current, out float Default)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Get X resolution information...");

			// All four outputs describe one axis. GetYResolutionInfo below makes the same query
			// for the other axis.
			int lRes = Twain_Def.SXC_GetXResolutionInfo(m_object, out Min_val, out Max_val, out Current, out Default);

			Debuggi.WriteLine("SXC_GetXResolutionInfo", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetXResolutionInfo", "Can't retrieve X resolution information"));
		}

		public void GetYResolutionInfo(out float Min_val, out float Max_val, out float Current, out float Default)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Get Y resolution information...");

			int lRes = Twain_Def.SXC_GetYResolutionInfo(m_object, out Min_val, out Max_val, out Current, out Default);
			
			Debuggi.WriteLine("SXC_GetYResolutionInfo", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetYResolutionInfo", "Can't retrieve Y resolution information"));
		}

		public void SetXResolution(float res)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Set X resolution...");

			int lRes = Twain_Def.SXC_SetXResolution(m_object, res);

			Debuggi.WriteLine("SXC_SetXResolution", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_SetXResolution", "Can't set X resolution"));
		}

		public void SetYResolution(float res)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Set Y resolution...");

			int lRes = Twain_Def.SXC_SetYResolution(m_object, res);

			Debuggi.WriteLine("SXC_SetYResolution", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_SetYResolution", "Can't set Y resolution"));
		}

		public void GetImLayout(ref Twain_Def.twFrame pFrame)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Get Image layout...");

			// The caller provides the frame, and the native call fills it through ref. SetImLayout
			// sends a frame of the same type back to the source.
			int lRes = Twain_Def.SXC_GetImageLayout(m_object, ref pFrame);

			Debuggi.WriteLine("SXC_GetImageLayout", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetImageLayout", "Can't retrieve image layout"));
		}

		public void SetImLayout(ref Twain_Def.twFrame pFrame)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Set Image layout...");

			int lRes = Twain_Def.SXC_SetImageLayout(m_object, ref pFrame);

			Debuggi.WriteLine("SXC_SetImageLayout", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_SetImageLayout", "Can't set image layout"));
		}

		public void GetPixelTypeInfo(out int Supported, out int Current, out int Default)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Get pixel type information...");

			// Returns the supported, current and default values as raw integers. SetPixelType
			// takes a value in the same encoding.
			int lRes = Twain_Def.SXC_GetPixelTypeInfo(m_object, out Supported, out Current, out Default);

			Debuggi.WriteLine("SXC_GetPixelTypeInfo", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetPixelTypeInfo", "Can't retreive pixel type information"));
		}

		public void SetPixelType(int Pixeltype)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Set pixel type ...");

			int lRes = Twain_Def.SXC_SetPixelType(m_object, Pixeltype);

			Debuggi.WriteLine("SXC_SetPixelType", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_SetPixelType", "Can't set pixel type"));
		}

		public void GetBitsDepth(out int Supported, out int Current, out int Default)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Get bpp information...");

			int lRes = Twain_Def.SXC_GetBitsDepth(m_object, out Supported, out Current, out Default);

			Debuggi.WriteLine("SXC_GetBitsDepth", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetBitsDepth", "Can't retrieve bits depth"));
		}

		public void SetBitsDepth(int bpp)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Set bits depth...");

			int lRes = Twain_Def.SXC_SetBitsDepth(m_object, bpp);

			Debuggi.WriteLine("SXC_SetBitsDepth", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_SetBitsDepth", "Can't set bits depth"));
		}

		public void HasFeeder(out bool _has)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Has scaner feeder?...");

			// The answer lands in the out flag only when the call succeeds. On failure the method
			// throws.
			int lRes = Twain_Def.SXC_HasFeeder(m_object, out _has);

			Debuggi.WriteLine("SXC_HasFeeder", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_HasFeeder", "Can't determine whether scaner has Feeder"));
		}

		public void SelectFeeder(bool Select)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Select feeder...");
			
			int lRes = Twain_Def.SXC_SelectFeeder(m_object, Select);

			Debuggi.WriteLine("SXC_SelectFeeder", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_SelectFeeder", "Can't select Feeder"));
		}

		public void SetImageCount(int imCount)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Set images count...");

			// Passes the requested count unchanged to the native library. The method does no range
			// check of its own.
			int lRes = Twain_Def.SXC_SetImageCount(m_object, imCount);

			Debuggi.WriteLine("SXC_SetImageCount", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_SetImageCount", "Can't set image count"));
		}

		public void GetBrightnessInfo(out float Min_val, out float Max_val, out float Current, out float Default)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Getting Brightness information...");

			// Min, max, current and default brightness come back together. A value for
			// SetBrightness would normally lie between the min and max reported here.
			int lRes = Twain_Def.SXC_GetBrightness(m_object, out Min_val, out Max_val, out Current, out Default);

			Debuggi.WriteLine("SXC_GetBrightness", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetBrightness", "Can't retrieve brightness"));
		}

		public void GetContrastInfo(out float Min_val, out float Max_val, out float Current, out float Default)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Getting contrast information...");

			int lRes = Twain_Def.SXC_GetContrast(m_object, out Min_val, out Max_val, out Current, out Default);

			Debuggi.WriteLine("SXC_GetContrast", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_GetContrast", "Can't retrieve contrast"));
		}

		public void SetBrightness(float val)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Set brightness...");

			int lRes = Twain_Def.SXC_SetBrightness(m_object, val);

			Debuggi.WriteLine("SXC_SetBrightness", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_SetBrightness", "Can't set brightness"));
		}

		public void SetContrast(float val)
		{
			if(m_object == 0) throw(new EmptyTwainObjectException());

			AddLog("Set contrast...");

			int lRes = Twain_Def.SXC_SetContrast(m_object, val);

			Debuggi.WriteLine("SXC_SetContrast", lRes);

			if(!TraceError(lRes)) throw(new CommonException("SXC_SetContrast", "Can't set contrast"));
		}
		#endregion "Scaning Functions"

		#region Trace Helpers
		/// <summary>
		/// Any nonnegative code, zero included, counts as success and logs one line. A negative
		/// code is turned into a readable text and logged, and false tells the caller to throw.
		/// </summary>
		private bool TraceError(int hr)
		{
			if(hr >= 0)
			{
				AddLog("  >>> Operation Successful");
				return true;
			}
			else
			{
				// Starts empty because GetErrorText replaces it entirely through ref.
				string error="";
				GetErrorText(hr, ref error);
				AddLog(error);
				return false;
			}

		}
		
		/// <summary>
		/// Maps the library's negative result codes to their Twain_Def names. Codes not listed fall
		/// to the default text, which includes the number, for example "Unknown Error (code: -99)"
		/// for -99.
		/// </summary>
		private void GetErrorText(int hr, ref string error)
		{
			string str;
			switch (hr)
			{
				case Twain_Def.Twain_Err:
					str = "  >>> 'Twain_Err': General error in TWAIN library";
					break;
				case Twain_Def.Twain_Err_NoDll:
					str = "  >>> 'Twain_Err_NoDll': there is no TWAIN_32.dll installed in the system";
					break;
				case Twain_Def.Twain_Err_BadDll:
					str = "  >>> 'Twain_Err_BadDll': TWAIN_32.dll is corrupted and dosen't containe proper functions";
					break;
				case Twain_Def.Twain_Err_NO_DSM:
					str = "  >>> 'Twain_Err_NO_DSM': No Data Source Manager";
					break;
				case Twain_Def.Twain_Err_NO_DS:
					str = "  >>> 'Twain_Err_NO_DS': No Data Source";
					break;
				case Twain_Def.Twain_Err_Canceled:
					str = "  >>> 'Twain_Err_Canceled': Operation canseled by the user";
					break;
				case Twain_Def.Twain_Err_Failure:
					str = "  >>> 'Twain_Err_Failure': Operation failed";
					break;
				case Twain_Def.Twain_Err_InvalidArg:
					str = "  >>> 'Twain_Err_InvalidArg': Invalid argument";
					break;
				case Twain_Def.Twain_Err_SetFailed:
					str = "  >>> 'Twain_Err_SetFailed': Set capability failed";
					break;
				case Twain_Def.Twain_Err_WrongSeq:
					str = "  >>> 'Twain_Err_WrongSeq': Wrong sequanca";
					break;
				case Twain_Def.Twain_Err_Unsupported:
					str = "  >>> 'Twain_Err_Unsupported': Unsupported capability";
					break;
				case Twain_Def.Twain_Err_NO_DS_Sel:
					str = "  >>> 'Twain_Err_NO_DS_Sel': No Data Source selected";
					break;
				default: str = "  >>> Unknown Error (code: " + hr.ToString() + ")"; break;
			}
			
			// Adds a line break so the TWAIN condition text from TraceLastStatus starts on its own
			// line in the log.
			str+="\r\n";

			TraceLastStatus(ref str);
			error = str;
		}
		
		/// <summary>
		/// Asks the native library for the condition code of its last TWAIN call and appends a
		/// description to str. It uses m_object, so the handle must still exist, which holds
		/// because TraceError runs before any cleanup in CreateTwainObject.
		/// </summary>
		private void TraceLastStatus(ref string str)
		{
			UInt16 cnd=0;
			int lRes = Twain_Def.SXC_GetCurStatus(m_object, ref cnd);

			// The status query's own result is only logged, and the switch below runs on cnd
			// whatever that result was.
			Debuggi.WriteLine("SXC_GetStatus", lRes);

			str += "   >>> Last TWAIN call status is: ";
			switch(cnd)
			{
				// A success condition adds nothing after the prefix, so the line ends with an
				// empty status.
				case Twain_Def.TWCC_SUCCESS: 
					break;
				case Twain_Def.TWCC_BUMMER: 
					str+="TWCC_BUMMER   -> Failure due to unknown causes"; 
					break;
				case Twain_Def.TWCC_LOWMEMORY: 
					str+="TWCC_LOWMEMORY   -> Not enough memory to perform operation"; 
					break;
				case Twain_Def.TWCC_NODS: 
					str+="TWCC_NODS   -> No Data Source"; 
					break;
				case Twain_Def.TWCC_MAXCONNECTIONS: 
					str+="TWCC_MAXCONNECTIONS   -> DS is connected to max possible applications"; 
					break;
				case Twain_Def.TWCC_OPERATIONERROR: 
					str+="TWCC_OPERATIONERROR   -> DS or DSM reported error, application shouldn't"; 
					break;
				case Twain_Def.TWCC_BADCAP: 
					str+= "TWCC_BADCAP   -> Unknown capability"; 
					break;
				case Twain_Def.TWCC_BADPROTOCOL: 
					str+="TWCC_BADPROTOCOL   -> Unrecognized MSG DG DAT combination"; 
					break;
				case Twain_Def.TWCC_BADVALUE: 
					str+="TWCC_BADVALUE   -> Data parameter out of range"; 
					break;
				case Twain_Def.TWCC_SEQERROR: 
					str+="TWCC_SEQERROR   -> DG DAT MSG out of expected sequence"; 
					break;
				case Twain_Def.TWCC_BADDEST: 
					str+="TWCC_BADDEST   -> Unknown destination Application/Source in DSM_Entry"; 
					break;
				case Twain_Def.TWCC_CAPUNSUPPORTED: 
					str+="TWCC_CAPUNSUPPORTED   -> Capability not supported by source"; 
					break;
				case Twain_Def.TWCC_CAPBADOPERATION: 
					str+="TWCC_CAPBADOPERATION   -> Operation not supported by capability"; 
					break;
				case Twain_Def.TWCC_CAPSEQERROR: 
					str+="TWCC_CAPSEQERROR   -> Capability has dependancy on other capability"; 
					break;
				case Twain_Def.TWCC_DENIED: 
					str+="TWCC_DENIED   -> File System operation is denied (file is protected)"; 
					break;
				case Twain_Def.TWCC_FILEEXISTS: 
					str+="TWCC_FILEEXISTS   -> Operation failed because file already exists"; 
					break;
				case Twain_Def.TWCC_FILENOTFOUND: 
					str+="TWCC_FILENOTFOUND   -> File not found"; 
					break;
				case Twain_Def.TWCC_PAPERJAM: 
					str+="TWCC_PAPERJAM   -> The feeder is jammed"; 
					break;
				case Twain_Def.TWCC_NOTEMPTY: 
					str+="TWCC_NOTEMPTY   -> Operation failed because directory is not empty"; 
					break;
				case Twain_Def.TWCC_PAPERDOUBLEFEED: 
					str+="TWCC_PAPERDOUBLEFEED   -> The feeder detected multiple pages"; 
					break;
				case Twain_Def.TWCC_FILEWRITEERROR: 
					str+="TWCC_FILEWRITEERROR   -> Error writing the file (meant for things like disk full conditions)"; 
					break;
				case Twain_Def.TWCC_CHECKDEVICEONLINE: 
					str+="TWCC_CHECKDEVICEONLINE   -> The device went offline prior to or during this operation"; 
					break;
				// Any condition code not listed gets a generic marker instead of a name.
				default:
					str+="   -> something unexpectable !?";
					break;
			}

		}
		#endregion
	}
}
