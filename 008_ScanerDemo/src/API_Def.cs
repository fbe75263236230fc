using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;


namespace ScanerDemo
{
	/// <summary>
	/// Wia_Def 的摘要说明。
	/// </summary>
	public class Wia_Def
	{
		/// <summary>
		/// 数组缓冲长度
		/// </summary>
		public const int WIA_CHARS_COUNT = 256;

		/// <summary>
		/// 操作成功
		/// </summary>
		public const int WIA_OK = 0;

		/// <summary>
		/// 操作失败
		/// </summary>
		public const int WIA_ERR = -1;

		/// <summary>
		/// 缺少WIA设备管理器
		/// </summary>
		public const int WIA_ERR_NO_DEV_MAN = -2;

		/// <summary>
		/// 缺少WIA设备
		/// </summary>
		public const int WIA_ERR_NO_DEV_ITEM = -3;

		/// <summary>
		/// 参数错误
		/// </summary>
		public const int WIA_ERR_INVALID_ARG = -4;


		/// <summary>
		/// 创建WiaObject实例
		/// </summary>
        /// <param name="key">授权码(必需有效的授权码)</param>
        /// <param name="DevCode">输出第一次调试信息的选项</param> 
        /// <returns>返回一个WiaObject实例句柄</returns>
   		[DllImport("xcscan30")]
		public static extern  int SXC_CreateWiaObject(string key, string DevCode);

		/// <summary>
		/// 销毁WiaObject实例
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_DeleteWiaObject(int wiaObject);




		/// <summary>
		/// 创建WIA设备管理器
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_CreateWIAManager(int wiaObject);

		/// <summary>
		/// 弹出选择WIA设备对话框
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="hParentWnd">父窗口句柄</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIASelectDeviceGUI(int wiaObject, IntPtr hParentWnd);


		/// <summary>
		/// 选定设备
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="DevID">设备ID</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIASelectDeviceByID(int wiaObject, [MarshalAs( UnmanagedType.BStr )] string DevID);

		/// <summary>
		/// 选定设备(没有通过bstring传值)
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="DevID">设备ID</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIASelectDeviceByID2(int wiaObject, [MarshalAs( UnmanagedType.LPStr )] string DevID);


		/// <summary>
		/// 获取设备个数
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="DevCount">设备个数</param>
		/// <returns>
        ///	获取成功返回正数<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIAGetDeviceNumber(int wiaObject, out int DevCount);

		/// <summary>
		/// 获取当前WIA设备信息
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="pInfo">返回设备信息结构</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIAGetDeviceInfo(int wiaObject, ref WIA_Device_Information pInfo);

		/// <summary>
		/// Native code calls back through this delegate while a transfer runs. Keep the delegate
		/// instance referenced for as long as the library may call it, because the garbage
		/// collector does not track the native copy of the function pointer and can collect an
		/// unreferenced delegate. Read no more than DataSize bytes from pData.
		/// </summary>
		public delegate void Get_Data_Func(int userData, IntPtr pData, int DataSize);

		/// <summary>
		/// The same lifetime rule as Get_Data_Func applies here. The int this returns goes back to
		/// the native caller.
		/// </summary>
		public delegate int Progress_Func(int userData, float PerCents);
	

		/// <summary>
		/// 获取当前WIA设备信息
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="pInfo">返回设备信息结构</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIAGetDeviceInfo2(int wiaObject, ref WIA_Device_Information2 pInfo);

		/// <summary>
		/// 获取设备信息列表
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="pInfo">返回设备信息结构</param>
		/// <param name="Count">pInfo数组的大小</param>
		/// <returns>
        ///	返回获得了多少个设备信息(正数)<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIAGetAllDevices(int wiaObject, [In, Out] WIA_Device_Information[] pInfo, int Count);

		/// <summary>
		/// 获取设备信息列表
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="pInfo">返回设备信息结构</param>
		/// <param name="Count">pInfo数组的大小</param>
		/// <returns>
        ///	返回获得了多少个设备信息(正数)<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIAGetAllDevices2(int wiaObject, [In, Out] WIA_Device_Information2[] pInfo, int Count);

		/// <summary>
		/// 设置颜色模式
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="mode">颜色模式 1为黑白 2为灰度 4为彩色</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIASetColorMode(int wiaObject, int mode);

		/// <summary>
		/// 获取扫描数据
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="pProc">回调函数</param>
		/// <param name="userData">回传给回调函数的值</param>
		/// <param name="MaxCount">要获取的最大的扫描页数，为MAX_INT表示扫描全部。</param>
		/// <param name="pProgress">指定进度显示的回调函数</param>
		/// <param name="progressUserData">回调函数进度条传回的值</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIADoTransfer(
				int wiaObject, 
				Get_Data_Func pProc, 
                int userData, 
                int MaxCount,
                Progress_Func pProgress, 
                int progressUserData);

		/// <summary>
		/// 使用标准的GUI获取扫描数据
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="pProc">回调函数</param>
		/// <param name="userData">回传给回调函数的值</param>
		/// <param name="MaxCount">要获取的最大的扫描页数，为MAX_INT表示扫描全部。</param>
		/// <param name="pProgress">指定进度显示的回调函数</param>
		/// <param name="progressUserData">回调函数进度条传回的值</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIADoTransferGUI(
			int wiaObject, 
			Get_Data_Func pProc,
			int userData, 
			int MaxCount,
			Progress_Func pProgress,
			int progressUserData);

		/// <summary>
		/// 获取X方向上可用的分辨率
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="XRes_min">最小分辨率值</param>
		/// <param name="XRes_max">最大分辨率值</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIAGetMinMax_XRes(int wiaObject, out int XRes_min, out int XRes_max);

		/// <summary>
		/// 获取Y方向上可用的分辨率
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="YRes_min">最小分辨率值</param>
		/// <param name="YRes_max">最大分辨率值</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIAGetMinMax_YRes(int wiaObject, out int YRes_min, out int YRes_max);

		/// <summary>
		/// 读当前分辨率
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="XRes">当前X方向上的分辨率</param>
		/// <param name="YRes">当前Y方向上的分辨率</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIAGetCurXYRes(int wiaObject, out int XRes, out int YRes);

		/// <summary>
		/// 设置当前分辨率
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="XRes">当前X方向上的分辨率</param>
		/// <param name="YRes">当前Y方向上的分辨率</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIASetCurXYRes(int wiaObject, int XRes, int YRes);

		/// <summary>
		/// 得到设备光学分辨率
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="XRes_max">X方向上分辨率的最大值</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIAGetOpticalXRes(int wiaObject, out int XRes_max);

		/// <summary>
		/// 得到设备光学分辨率
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="YRes_max">Y方向上分辨率的最大值</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIAGetOpticalYRes(int wiaObject, out int YRes_max);

		/// <summary>
		/// 卡片大小(pixel)
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="Width_max">卡片宽度</param>
		/// <param name="Height_max">卡片高度</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIAGetMaxWH(int wiaObject, out int Width_max, out int Height_max);

		/// <summary>
		/// 读ADF/TPU 信息
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="pHandling">处理ADF/TPU 信息的结构</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIAGetHandlingInfo(int wiaObject, ref WIA_Handling_Information pHandling);

		/// <summary>
		/// 选择ADF或TPU
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="mode">0为ADF，1为TPU</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIASelectHandler(int wiaObject, int mode);


		/// <summary>
		///  设置分辨率和扫描区域
		/// </summary>
		/// <param name="wiaObject">指向WiaObject实例的句柄</param>
		/// <param name="pGeometry">WIA_Scan_Geometry结构</param>
		/// <returns>
        ///	WIA_OK 成功<br>
        ///	WIA_ERR 一般错误<br>
        ///	*WIA_ERR_INVALID_ARG 参数错误<br>
        ///	*WIA_ERR_NO_DEV_ITEM 没有可用设备<br>
        ///	*WIA_ERR_NO_DEV_MAN 设备管理器失效<br>
        ///	</returns>	
    	[DllImport("xcscan30")]
		public static extern  int SXC_WIASetScanGeometry(int wiaObject, ref  WIA_Scan_Geometry pGeometry);


		/// <summary>
		/// 设备信息
		/// </summary>
		/// <param name="VendorDescription">厂商名</param>
		/// <param name="DeviceDescription">设备类别，如：Flatbed Scanner</param>
		/// <param name="DeviceType">设备类型，如：STI_DEVICE_TYPE_SCANNER = 1073741824</param>
		/// <param name="DeviceName">设备产品名，如 EPTPS-G40</param>
		/// <param name="DeviceID">设备ID，标识唯一性</param>
		/// <param name="DriverVersion">驱动版本号</param>
		/// <param name="WIAVersion">WIA版本号</param>
      	[StructLayout( LayoutKind.Sequential )]
		public struct WIA_Device_Information
		{
	    	/// <summary>
	    	/// The order and types of these fields must match the native structure exactly, since
	    	/// the layout is Sequential. Each LPWStr field is marshaled as a pointer, so the struct
	    	/// size depends on pointer size. With natural alignment this gives 6 * 4 + 4 = 28 bytes in a
	    	/// 32-bit process and 6 * 8 + 4 + 4 (padding before DeviceName) = 56 bytes in a 64-bit one.
	    	/// </summary>
	    	[ MarshalAs( UnmanagedType.LPWStr ) ] public string  VendorDecsription; // A string indicating the name of the manufacturer of the device. 
	    	[ MarshalAs( UnmanagedType.LPWStr ) ] public string  DeviceDecsription;  // A string indicating the type of device, for example, "Flatbed Scanner". 
	    	/// <summary>
	    	/// DeviceType is a signed int, while the native value is an unsigned long. A value like
	    	/// 1073741824 (0x40000000) fits, but any value at or above 0x80000000 reads back
	    	/// negative.
	    	/// </summary>
	    	public int     DeviceType; // An ULONG value that indicates the hardware type of the device. Some examples include STI_DEVICE_TYPE_SCANNER and STI_DEVICE_TYPE_STILL_CAMERA. 
	    	[ MarshalAs( UnmanagedType.LPWStr ) ] public string  DeviceName; // A string indicating the name of the device. For example, the product name. 
	    	[ MarshalAs( UnmanagedType.LPWStr ) ] public string  DeviceID; // A string indicating the device ID. This value uniquely identifies the driver/device. 
	    	[ MarshalAs( UnmanagedType.LPWStr ) ] public string  DriverVersion; // A string indicating the version number of the device's driver software. 
	    	[ MarshalAs( UnmanagedType.LPWStr ) ] public string  WIAVersion;  // A string indicating the version number of WIA compatibility. 
		};


		/// <summary>
		/// 设备信息
		/// </summary>
		/// <param name="VendorDescription">厂商名</param>
		/// <param name="DeviceDescription">设备类别，如：Flatbed Scanner</param>
		/// <param name="DeviceType">设备类型，如：STI_DEVICE_TYPE_SCANNER = 1073741824</param>
		/// <param name="DeviceName">设备产品名，如 EPTPS-G40</param>
		/// <param name="DeviceID">设备ID，标识唯一性</param>
		/// <param name="DriverVersion">驱动版本号</param>
		/// <param name="WIAVersion">WIA版本号</param>
      	[StructLayout( LayoutKind.Sequential, Pack = 4 )]
		public struct WIA_Device_Information2
		{
			/// <summary>
			/// Each field is an inline buffer of WIA_CHARS_COUNT chars. The struct sets no CharSet,
			/// so chars marshal as single-byte ANSI and each buffer takes 256 bytes. That puts
			/// DeviceType at offset 512 and makes the whole struct 6 * 256 + 4 = 1540 bytes.
			/// Changing WIA_CHARS_COUNT moves every later field.
			/// </summary>
			[ MarshalAs( UnmanagedType.ByValArray,SizeConst=WIA_CHARS_COUNT )] public char[] VendorDecsription; // A string indicating the name of the manufacturer of the device. 
			/// <summary>
			/// Every array passed in must have exactly WIA_CHARS_COUNT elements, or marshaling
			/// throws ArgumentException. The whole buffer is copied back, so cut the text at the
			/// first '\0' when turning it into a string.
			/// </summary>
			[ MarshalAs( UnmanagedType.ByValArray,SizeConst=WIA_CHARS_COUNT )] public char[] DeviceDecsription;  // A string indicating the type of device, for example, "Flatbed Scanner". 
	    	/// <summary>
	    	/// This has the same signed-int limit as DeviceType in WIA_Device_Information.
	    	/// </summary>
	    	public int     DeviceType; // An ULONG value that indicates the hardware type of the device. Some examples include STI_DEVICE_TYPE_SCANNER and STI_DEVICE_TYPE_STILL_CAMERA. 
			[ MarshalAs( UnmanagedType.ByValArray,SizeConst=WIA_CHARS_COUNT )] public char[] DeviceName; // A string indicating the name of the device. For example, the product name. 
			[ MarshalAs( UnmanagedType.ByValArray,SizeConst=WIA_CHARS_COUNT )] public char[] DeviceID; // A string indicating the device ID. This value uniquely identifies the driver/device. 
			[ MarshalAs( UnmanagedType.ByValArray,SizeConst=WIA_CHARS_COUNT )] public char[] DriverVersion; // A string indicating the version number of the device's driver software. 
			[ MarshalAs( UnmanagedType.ByValArray,SizeConst=WIA_CHARS_COUNT )] public char[] WIAVersion;  // A string indicating the version number of WIA compatibility. 
		};

    	// Define structure used by SXC_WIAGetHandlingInfo Function 
      	[StructLayout( LayoutKind.Sequential, Pack = 4 )]
		public struct WIA_Handling_Information
		{
	    	/// <summary>
	    	/// Capabilites holds flags, 1 for ADF and 2 for TPU, so test each one with &amp; rather
	    	/// than ==. A device that has both reports 3.
	    	/// </summary>
	    	public int Capabilites;  // Handling capabilities, like 1 means ADF is supported, 2 means TPU is supported. 
	    	/// <summary>
	    	/// Status uses the 0/1 numbering of the mode argument of SXC_WIASelectHandler, not the
	    	/// 1/2 flags of Capabilites.
	    	/// </summary>
	    	public int Status; // Current status: 0 for ADF, 1 for TPU. 
	    	public int Capacity; // Applies only to an ADF device, and can be used to detect the number of pages in the feeder. 
		};

	
    	// Define structure used by SXC_WIASetScanGeometry Function 
      	[StructLayout( LayoutKind.Sequential, Pack = 4 )]
		public struct WIA_Scan_Geometry
		{
	    	/// <summary>
	    	/// These are six 4-byte ints in this exact order, 24 bytes in all.
	    	/// SXC_WIASetScanGeometry reads them by position, so reordering the fields changes what
	    	/// the device receives.
	    	/// </summary>
	    	public int XRes; // Designates the desired horizontal resolution for scan 
	    	public int YRes; // Designates the desired vertical resolution for scan 
	    	public int XPos; 
	    	public int YPos; 
	    	public int Width; // Designates the total horizontal extent of the scanned target 
	    	public int Height;  // Designates the total vertical extent of the scanned target 
		};


	}


	/// <summary>
	/// Twain_Def 的摘要说明。
	/// </summary>
	public class Twain_Def
	{
	
		/// <summary>
		/// Twai数组大小
		/// </summary>
		public const int TWAIN_CHARS_COUNT = 34;

		#region TWCC结果

		/// <summary>
		/// 操作成功
		/// </summary>
		public const int TWCC_SUCCESS	    = 0;

		/// <summary>
		/// 失败
		/// </summary>
		public const int TWCC_BUMMER	    = 1;

		/// <summary>
		/// 内存不足
		/// </summary>
		public const int TWCC_LOWMEMORY		= 2;

		/// <summary>
		/// 无数据源
		/// </summary>
		public const int TWCC_NODS			= 3;

		/// <summary>
		/// Connection 数
		/// </summary>
		public const int TWCC_MAXCONNECTIONS	= 4;

		/// <summary>
		/// 操作系统错误
		/// </summary>
		public const int TWCC_OPERATIONERROR	= 5;

		/// <summary>
		/// 无操作能力
		/// </summary>
		public const int TWCC_BADCAP			= 6;

		/// <summary>
		/// 无操作能力
		/// </summary>
		public const int TWCC_BADPROTOCOL		= 9;

		/// <summary>
		/// 未知参数
		/// </summary>
		public const int TWCC_BADVALUE			= 10;

		/// <summary>
		/// 操作序列非法
		/// </summary>
		public const int TWCC_SEQERROR			= 11;

		/// <summary>
		/// DEST参数错误
		/// </summary>
		public const int TWCC_BADDEST			= 12;

		/// <summary>
		/// DS 不支持该操作
		/// </summary>
		public const int TWCC_CAPUNSUPPORTED	= 13;

		/// <summary>
		/// 能力尚未做好该操作准备
		/// </summary>
		public const int TWCC_CAPBADOPERATION	= 14;

		/// <summary>
		/// 能力操作序列非法
		/// </summary>
		public const int TWCC_CAPSEQERROR		= 15;

		/// <summary>
		/// 拒绝
		/// </summary>
		public const int TWCC_DENIED			= 16;

		/// <summary>
		/// 文件已存在
		/// </summary>
		public const int TWCC_FILEEXISTS		= 17;


		/// <summary>
		/// 文件未找到
		/// </summary>
		public const int TWCC_FILENOTFOUND		= 18;

		/// <summary>
		/// 文件操作没有完成
		/// </summary>
		public const int TWCC_NOTEMPTY			= 19;

		/// <summary>
		/// 纸张阻塞
		/// </summary>
		public const int TWCC_PAPERJAM			= 20;

		/// <summary>
		/// 纸张双折
		/// </summary>
		public const int TWCC_PAPERDOUBLEFEED	= 21;


		/// <summary>
		/// 文件写出错
		/// </summary>
		public const int TWCC_FILEWRITEERROR	= 22;
	
	
		/// <summary>
		/// 设备离线?
		/// </summary>
		public const int TWCC_CHECKDEVICEONLINE	= 23;

		#endregion
	
		#region TWAIN OPERATION STATUS

		/// <summary>
		/// 操作成功
		/// </summary>
		public const int Twain_Ok = 0;
		
		/// <summary>
		/// 操作失败
		/// </summary>
		public const int Twain_Err = (-1);


		/// <summary>
		/// 找不到TWAIN_32.DLL
		/// </summary>
		public const int Twain_Err_NoDll = (-2);


		/// <summary>
		/// TWAIN_32.DLL加载失败
		/// </summary>
		public const int Twain_Err_BadDll = (-3);


		/// <summary>
		/// 系统中没有安装DSM
		/// </summary>
		public const int Twain_Err_NO_DSM = (-4);


		/// <summary>
		/// 系统中没有安装DS(SCAN驱动)
		/// </summary>
		public const int Twain_Err_NO_DS = (-5);

		/// <summary>
		/// 调用者取消操作
		/// </summary>
		public const int Twain_Err_Canceled = (-6);

		/// <summary>
		/// 操作失败
		/// </summary>
		public const int Twain_Err_Failure = (-7);

		/// <summary>
		/// 错误的参数
		/// </summary>
		public const int Twain_Err_InvalidArg = (-8);

		/// <summary>
		/// 参数设置失败
		/// </summary>
		public const int Twain_Err_SetFailed = (-9);

		/// <summary>
		/// 操作未按顺序执行
		/// </summary>
		public const int Twain_Err_WrongSeq = (-10);

		/// <summary>
		/// 不支持的操作
		/// </summary>
		public const int Twain_Err_Unsupported = (-11);

		/// <summary>
		/// 应用程序未选择数据源
		/// </summary>
		public const int Twain_Err_NO_DS_Sel = (-12);

		#endregion

		#region TWAIN图片单位

		/// <summary>
		/// 英寸 (1/96 or 0.0104166666666667)
		/// </summary>
		public const int UNITS_INCHES = 1;

		/// <summary>
		/// 厘米 (472/189 or 0.00264021164021164)
		/// </summary>
		public const int UNITS_CENTIMETERS = 2;


		/// <summary>
		/// 标准印刷单位 (1/6 or 0.16666666666666666) 
		/// </summary>
		public const int UNITS_PICAS = 4;


		/// <summary>
		/// 印刷术的磅 (1/72 or 0.013888888888888888)
		/// </summary>
		public const int UNITS_POINTS = 8;


		/// <summary>
		/// 18th of a point (1/1440 or 6.944444444444445E-4)
		/// </summary>
		public const int UNITS_TWIPS = 16;


		/// <summary>
		/// 屏幕上明显的像素 (and required)
		/// </summary>
		public const int UNITS_PIXELS = 32;

		#endregion

		#region 图片类型

		/// <summary>
		/// 1位 黑白图片
		/// </summary>
		public const int PT_BW		= 1;


		/// <summary>
		/// 像素灰度图片
		/// </summary>
		public const int PT_GRAY		= 2;


		/// <summary>
		/// 24 位彩色图片
		/// </summary>
		public const int PT_RGB		= 4;


		/// <summary>
		/// 调色版图片
		/// </summary>
		public const int PT_PALETTE	= 8;

		#endregion
	
		#region 图片深度

		/// <summary>
		/// 深度 1位
		/// </summary>
		public const int BITS_1 = 1;

		/// <summary>
		/// 深度 2位
		/// </summary>
		public const int BITS_2 = 2;

		/// <summary>
		/// 深度 4位
		/// </summary>
		public const int BITS_4 = 4;

		/// <summary>
		/// 深度 8位
		/// </summary>
		public const int BITS_8 = 8;

		/// <summary>
		/// 深度 16位
		/// </summary>
		public const int BITS_16 = 16;


		/// <summary>
		/// 深度 24位
		/// </summary>
		public const int BITS_24 = 32;


		/// <summary>
		/// 深度 32位
		/// </summary>
		public const int BITS_32 = 64;

		#endregion
	
		/// <summary>
		/// 创建Twain对象
		/// </summary>
		/// <param name="key">注册码</param>
		/// <param name="DevCode">暂未使用(传空字符串)</param>
		/// <returns>
		/// 返回一个指向Twain对象的句柄
		/// </returns>
		[DllImport("xcscan30")]
		public static extern int SXC_CreateTwainObject([MarshalAs( UnmanagedType.LPStr )] string key, 
			[MarshalAs( UnmanagedType.LPStr )] string DevCode);

		/// <summary>
		/// 销毁Twain对象
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	Twain_Err_InvalidArg 无效的参数
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_DeleteTwainObject(int twObject);

		/// <summary>
		/// 初始化Twain设备
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_NoDll 找不到TWAIN_32.DLL<br>
		///	*Twain_Err_BadDll TWAIN_32.DLL加载失败<br>
		///	*Twain_Err_NO_DSM 系统中没有安装DSM<br>
		///	*Twain_Err_NO_DS 系统中没有安装DS(SCAN驱动)<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	*Twain_Err_WrongSeq 操作未按顺序执行<br>
		//////	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_InitTwain(int twObject);


		/// <summary>
		/// 关闭DSM
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		//////	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_CloseDSM(int twObject);

		/// <summary>
		/// 释放扫描仪连接
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	*Twain_Err_Failure 操作失败<br>
		//////	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_CloseDS(int twObject);

		/// <summary>
		/// 列出已安装的扫描仪驱动
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	*Twain_Err_SetFailed 参数设置失败<br>
		///	*Twain_Err_WrongSeq 操作未按顺序执行<br>
		///	*Twain_Err_Unsupported 不支持的操作<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_SelectDefaultSource(int twObject);


		/// <summary>
		/// 显示扫描仪选择列表
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_NO_DS_Sel 未选择数据源、用户按取消返回<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	*Twain_Err_SetFailed 参数设置失败<br>
		///	*Twain_Err_WrongSeq 操作未按顺序执行<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_SelectSourceGUI(int twObject);


		/// <summary>
		/// 列出已安装的扫描仪驱动
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <param name="SrcNum">设备总数</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	*Twain_Err_WrongSeq 操作未按顺序执行<br>
		///	*Twain_Err_Unsupported 不支持的操作<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_GetNumberOfSources(int twObject, out int SrcNum);


		/// <summary>
		/// 列出指定设备的信息
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <param name="SrcNum">设备总数</param>
		/// <param name="pIdentities">用于指向结果的buffer，为IntPtr类型</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_NoDll 找不到TWAIN_32.DLL<br>
		///	*Twain_Err_BadDll TWAIN_32.DLL加载失败<br>
		///	*Twain_Err_NO_DSM 系统中没有安装DSM<br>
		///	*Twain_Err_NO_DS 系统中没有安装DS(SCAN驱动)<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数，可能SrcNum超出范围<br>
		///	*Twain_Err_WrongSeq 操作未按顺序执行<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_GetSourcesInfo(int twObject, int SrcNum, IntPtr pIdentities);

		/// <summary>
		/// 选择数据源
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <param name="pIdentitie">TW_IDENTITY结构</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_NoDll 找不到TWAIN_32.DLL<br>
		///	*Twain_Err_BadDll TWAIN_32.DLL加载失败<br>
		///	*Twain_Err_NO_DSM 系统中没有安装DSM<br>
		///	*Twain_Err_NO_DS 系统中没有安装DS(SCAN驱动)<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	*Twain_Err_WrongSeq 操作未按顺序执行<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_SelectSourceByIdentity(int twObject, ref TW_IDENTITY_4 pIdentitie);

		/// <summary>
		/// 打开并选择当前数据源
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	*Twain_Err_WrongSeq 操作未按顺序执行<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_OpenSource(int twObject);


		/// <summary>
		/// 使能驱动
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <param name="hWndParent">父窗体句柄</param>
		/// <param name="ShowGUI">是否显示用户界面</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	*Twain_Err_Canceled 用户取消操作<br>
		///	*Twain_Err_WrongSeq 操作未按顺序执行<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_EnableSource(int twObject, IntPtr hWndParent, bool ShowGUI);

		/// <summary>
		/// 判断DSM是否打开
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <param name="_is">返回值</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_IsDSMOpened(int twObject, ref bool _is);

		/// <summary>
		/// 判断DS是否打开
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <param name="_is">返回值</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_IsDSOpened(int twObject, ref bool _is);

		/// <summary>
		/// 判断DS是否已选择
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <param name="_is">返回值</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_IsDSSelected(int twObject, ref bool _is);

		/// <summary>
		/// 判断DS是否已使能
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <param name="_is">返回值</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_IsDSEnabled(int twObject, ref bool _is);

		/// <summary>
		/// 获取驱动当前的操作码
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <param name="pCurrentStaus">返回操作码的ushort指针</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_GetCurStatus(int twObject, ref ushort pCurrentStaus);

		/// <summary>
		/// 注册一个扫描输出数据处理函数
		///  1、此函数的调用必须要在DS的驱动已被启用的情况下，否则会报错；
		///  2、在这个函数里，如果是多幅图像采集的话，每次回调过来的数据包含的是一个图像面；
		///  3、如果单幅图像采集的话，每次回调过来的数据包含的就是一整幅图像；
		///  4、回调回来的数据格式有这几种情况：BMP、DIB(去除BMPFILEHEADER头)、RAW(只包含像素值信息)
		///  5、不同的TWAIN驱动，处理这些数据格式的操作可能不同，需要做一些测试，才可得知
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <param name="pProc">回调函数</param>
		/// <param name="userData">供回调函数使用的自定义值</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	*Twain_Err_WrongSeq 操作未按顺序执行<br>
		///	*Twain_Err_Canceled 操作被用户取消<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_SetProc(int twObject, Get_Data_Func pProc, int userData);

		/// <summary>
		/// 在一选择好数据源(SelectDS)前提下，您可以调用这个函数来让驱动回到可用状态
		/// </summary>
		/// <param name="twObject">指向Twain对象的句柄</param>
		/// <returns>
		///	Twain_Ok 成功<br>
		///	<br>
		///	*Twain_Err_Failure 操作失败<br>
		///	*Twain_Err_InvalidArg 无效的参数<br>
		///	*Twain_Err_WrongSeq 操作未按顺序执行<br>
		///	</returns>	
		[DllImport("xcscan30")]
		public static extern int SXC_DisableSource(int twObject);

 		/// <summary>
 		/// Supported, Current and Default all come back from one call. The UNITS_* constants are
 		/// distinct powers of two from 1 to 32, so a combined value can be split with &amp;: for
 		/// 33, 33 &amp; UNITS_PIXELS is nonzero and so is 33 &amp; UNITS_INCHES.
 		/// </summary>
 		[DllImport("xcscan30")]
		public static extern int SXC_GetUnits(int twObject, out int Supported, out int Current, out int Default);
		[DllImport("xcscan30")]
		public static extern int SXC_SetUnits(int twObject, int Units);

 		/// <summary>
 		/// Width and height come back as float here, unlike SXC_WIAGetMaxWH, which reports pixels
 		/// as int.
 		/// </summary>
 		[DllImport("xcscan30")]
		public static extern int SXC_GetMaxWidth(int twObject, out float Width_max);

 		[DllImport("xcscan30")]
		public static extern int SXC_GetMaxHeight(int twObject, out float Height_max);

		[DllImport("xcscan30")]
		public static extern int SXC_GetXOpticalRes(int twObject, out float XOptical_max);
		[DllImport("xcscan30")]
		public static extern int SXC_GetYOpticalRes(int twObject, out float YOptical_max);

 		/// <summary>
 		/// All four values are float, and any rounding is left to the caller.
 		/// </summary>
 		[DllImport("xcscan30")]
		public static extern int SXC_GetXResolutionInfo(int twObject, out float Min_val, out float Max_val, out float Current, out float Default);
 		[DllImport("xcscan30")]
		public static extern int SXC_GetYResolutionInfo(int twObject, out float Min_val, out float Max_val, out float Current, out float Default);
 		[DllImport("xcscan30")]
		public static extern int SXC_SetXResolution(int twObject, float XRes);
		[DllImport("xcscan30")]
		public static extern int SXC_SetYResolution(int twObject, float YRes);

		/// <summary>
		/// The same twFrame type is used for get and set. SXC_GetImageLayout fills the caller's
		/// struct in place.
		/// </summary>
		[DllImport("xcscan30")]
		public static extern int SXC_SetImageLayout(int twObject, ref twFrame pFrame);

		[DllImport("xcscan30")]
		public static extern int SXC_GetImageLayout(int twObject, ref twFrame pFrame);

		/// <summary>
		/// The PT_* numbering (1 black-and-white, 2 gray, 4 RGB) uses the same values as the color
		/// modes passed to SXC_WIASetColorMode.
		/// </summary>
		[DllImport("xcscan30")]
		public static extern int SXC_GetPixelTypeInfo(int twObject, out int Supported, out int Current, out int Default);

		[DllImport("xcscan30")]
		public static extern int SXC_SetPixelType(int twObject, int PixelType);

		/// <summary>
		/// The BITS_* constants are flag bits, not bit counts. BITS_24 is 32 and BITS_32 is 64, so
		/// a depth constant cannot double as a number of bits.
		/// </summary>
		[DllImport("xcscan30")]
		public static extern int SXC_GetBitsDepth(int twObject, out int Supported, out int Current, out int Default);
		[DllImport("xcscan30")]
		public static extern int SXC_SetBitsDepth(int twObject, int Depth);

		/// <summary>
		/// The bool parameters here and in SXC_SelectFeeder, SXC_SetShowIndicators,
		/// SXC_EnableSource and the SXC_Is* calls use default marshaling. That is a 4-byte Win32
		/// BOOL, where any nonzero value reads as true.
		/// </summary>
		[DllImport("xcscan30")]
		public static extern int SXC_HasFeeder(int twObject, out bool hasFeader);

		[DllImport("xcscan30")]
		public static extern int SXC_SelectFeeder(int twObject, bool SelFeeder);
		[DllImport("xcscan30")]
		public static extern int SXC_SetImageCount(int twObject, int imCount);
		[DllImport("xcscan30")]
		public static extern int SXC_SetShowIndicators(int twObject, bool Show);

		/// <summary>
		/// Brightness and contrast report min, max, current and default as float.
		/// frmBrightnessContrast converts them with Convert.ToInt32, which rounds halves to even,
		/// so 2.5 becomes 2 and 3.5 becomes 4.
		/// </summary>
		[DllImport("xcscan30")]
		public static extern int SXC_GetBrightness(int twObject, out float Min_val, out float Max_val, out float Current, out float Default);
		[DllImport("xcscan30")]
		public static extern int SXC_GetContrast(int twObject, out float Min_val, out float Max_val, out float Current, out float Default);
		/// <summary>
		/// This takes a float. frmBrightnessContrast passes an int TrackBar value, which widens
		/// implicitly, so only whole steps are sent from there.
		/// </summary>
		[DllImport("xcscan30")]
		public static extern int SXC_SetBrightness(int twObject, float Brightness);
		[DllImport("xcscan30")]
		public static extern int SXC_SetContrast(int twObject, float Contrast);


		/// <summary>
		/// 设备信息(关于这个结构,请查看Twain规范)
		/// </summary>
    	[StructLayout( LayoutKind.Sequential, Pack = 2 )]
    	public struct TW_IDENTITY_4
    	{
        	/// <summary>
        	/// The field order must match the native identity structure. Version is embedded by
        	/// value, not through a pointer, so its size shifts every later field.
        	/// </summary>
        	public uint Id;

        	/// <summary>
    		/// Twain的版本
        	/// </summary>
        	public TW_VERSION_4         Version;
        	public ushort       ProtocolMajor;
        	public ushort       ProtocolMinor;

        	/// <summary>
        	/// The three name buffers below hold TWAIN_CHARS_COUNT (34) single-byte chars each. An
        	/// array passed in must have exactly 34 elements or marshaling throws. Text read back
        	/// ends at the first '\0'.
        	/// </summary>
        	public uint SupportedGroups;

        	/// <summary>
    		/// 制造商
        	/// </summary>
        	[MarshalAs(UnmanagedType.ByValArray,SizeConst=TWAIN_CHARS_COUNT)]public char[] Manufacturer;       
        
        	/// <summary>
    		/// 设备产地
        	/// </summary>
        	[MarshalAs(UnmanagedType.ByValArray,SizeConst=TWAIN_CHARS_COUNT)]public char[] ProductFamily;        
       
        	/// <summary>
    		/// 设备名
        	/// </summary>
        	[MarshalAs(UnmanagedType.ByValArray,SizeConst=TWAIN_CHARS_COUNT)]public char[] ProductName;        
    	};

		/// <summary>
		/// Twain的版本(关于这个结构,请查看Twain规范)
		/// </summary>
    	[StructLayout( LayoutKind.Sequential, Pack = 4 )]
    	public struct TW_VERSION_4
    	{
        	/// <summary>
        	/// TW_VERSION_4 is embedded by value in TW_IDENTITY_4 and takes four ushorts (8 bytes)
        	/// plus a 34-byte Info buffer, 42 bytes in all. Any change here moves ProtocolMajor and
        	/// every later field of TW_IDENTITY_4.
        	/// </summary>
        	public ushort MajorNum;
        	public ushort MinorNum;
        	public ushort Language;
        	public ushort Country;
        	/// <summary>
        	/// Info follows the same rule: exactly 34 elements when passed in, with text ending at
        	/// the first '\0'.
        	/// </summary>
        	[MarshalAs(UnmanagedType.ByValArray,SizeConst=TWAIN_CHARS_COUNT)]public char[] Info;
    	};


		/// <summary>
		/// 图象的大小边界(关于这个结构,请查看Twain规范)
		/// </summary>
    	[StructLayout( LayoutKind.Sequential, Pack = 4 )]
    	public struct twFrame
    	{
        	/// <summary>
        	/// These are four 4-byte floats, 16 bytes. As in a TWAIN frame, Right and Bottom are
        	/// edges rather than sizes, so Left 1 and Right 9 give a width of 8 units.
        	/// </summary>
        	public float Left;
        	public float Top;
        	public float Right;
        	public float Bottom;
    	};


		#region 回掉函数

		/// <summary>
		/// 获取扫描数据的回调函数
		/// </summary>
		/// <param name="userData">用户自定义的参数</param>
		/// <param name="pData">扫描输出的数据块(可以是单个图像面)</param>
		/// <param name="DataSize">数据的大小</param>
		public delegate void Get_Data_Func(int userData, IntPtr pData, int DataSize);

		#endregion
	}
}
