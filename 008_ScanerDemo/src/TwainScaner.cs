/*
 * Adapts a TwainHelper to the IScaner operations that a form calls. Init must run first: it
 * creates the helper and subscribes OnScan to its ScanerMsg event. Every other public operation
 * begins with ShowErrIfNeed, which shows an error box and returns early while no helper exists.
 * Simple steps are passed as delegates to m_Caller.CallDemoFunc with the parent form, scans and
 * the source count call the helper directly, and the option dialogs receive the helper itself.
 * Completed scans come back through the event, and each one opens a new MDI child window.
 */
using System;
using System.Windows.Forms;
namespace ScanerDemo
{
	/// <summary>
	/// TwainScaner 的摘要说明。
	/// </summary>
	public class TwainScaner : IScaner, IDisposable
	{

		//Twain对象类    
		private TwainHelper m_helper;

		//父窗口
		private Form m_parent;

		//用来调用内部应用程序的类:异常捕捉
		private Caller m_Caller;

		/// <summary>
		/// Log control handed to the helper in Init; this class never writes to it itself.
		/// </summary>
		private TextBox m_log;

		/// <summary>
		/// TwainScaner 的构造函数
		/// </summary>
		/// <param name="logWnd">指定用来显示调试信息的TextBox控件</param>
		/// <param name="parent">作为父窗口的Form</param>
		public TwainScaner( TextBox logWnd, Form parent )
		{
			//设置调用时不记录函数执行时间
			m_Caller = new Caller( false );

			m_parent = parent;
			m_log = logWnd;
		}

		/// <summary>
		/// 析构函数，释放空间
		/// </summary>
		~TwainScaner()
		{
			Dispose();
		}


		/// <summary>
		/// 释放资源
		/// </summary>
		public void Dispose()
		{
			if (m_helper != null)
				m_helper.Dispose();
			// Dispose has already run, so the finalizer is not needed for this instance any more.
			GC.SuppressFinalize( this );
		}


		/// <summary>
		/// 若对象为创建，则显示错误信息
		/// </summary>
		/// <returns></returns>
		private bool ShowErrIfNeed()
		{
			//若对象为创建，则弹出错误信息
			if (m_helper == null)
			{
				Common.ErrorBox( m_parent, "You must create TWAIN object before using" );
				// Returning true tells the caller to stop. No exception is raised, so the calling
				// action simply ends after the message.
				return true;
			}
			else
				return false;

		}


		#region 接口实现


		/// <summary>
		/// 创建对象
		/// 使用时第一个调用的函数
		/// </summary>
		public void Init()
		{
			// Each call builds a fresh helper and a new subscription, and all later operations use
			// the helper created last.
			try
			{
				//以调试方式读取本地计算机上的资源，以便能生成调试信息
				m_helper = new TwainHelper( true, m_parent, m_log  );

				//订阅Scaner事件
				m_helper.ScanerMsg += new ScanerCallbackManager.ScanerCallbackEventHandler( 	OnScan );
			}
			catch (Exception)
			{
				// A bare rethrow keeps the original stack trace, so construction failures from the
				// helper reach the caller unchanged.
				throw;
			}
		}


		/// <summary>
		/// 释放资源
		/// </summary>
		public void Uninit()
		{
			if ( ShowErrIfNeed() )	return;

			// m_helper is not cleared here, so later operations still pass the ShowErrIfNeed
			// check.
			m_Caller.CallDemoFunc( m_parent, new Caller.DemoFunc( m_helper.DeleteTwainObject ) );
		}


		/// <summary>
		/// 弹出带界面的数据源选择对话框
		/// </summary>
		public void SelectDataSourceUI()
		{
			if (  ShowErrIfNeed() )	return;
		
			m_Caller.CallDemoFunc( m_parent, 
				new Caller.DemoFunc( m_helper.SelectTwainSourceUI ) );
		}

		/// <summary>
		/// 罗列所有TWAIN数据源
		/// 并可以选择使用哪个数据源
		/// </summary>
		public void SelectDataSourceByID()
		{
			if ( ShowErrIfNeed() ) return ;
	
			try
			{
				//弹出对话框
				frmBrowseDS dlg = new frmBrowseDS( m_helper );
				// The dialog is modal, with m_parent as owner. It works on m_helper directly, and
				// its dialog result is not read.
				dlg.ShowDialog( m_parent );	
			}
			catch (Exception)
			{
				throw;
			}

		}


		/// <summary>
		/// 带界面获取扫描图片
		/// </summary>
		public void ScanUI()
		{
			if ( ShowErrIfNeed() )	return;


			try
			{
				//传递父窗体
				m_helper.Scan( m_parent, true );
			}
			catch (Exception)
			{
				throw;
			}
		}

		/// <summary>
		/// 无界面获取扫描图片
		/// </summary>
		public void Scan()
		{

			if ( ShowErrIfNeed() )		return;

			try
			{
				// ScanUI passes true here instead. Images are shown only when the helper raises
				// ScanerMsg with Operation_ScanComplete.
				m_helper.Scan( m_parent, false );
			}
			catch (Exception)
			{
				throw;
			}
		}


		/// <summary>
		/// 选择默认数据源
		/// </summary>
		public void SelectDefaultDataSource()
		{
			if (   ShowErrIfNeed() )	return;

			m_Caller.CallDemoFunc( m_parent, 
				new Caller.DemoFunc( m_helper.SelectDefaultDS ) );
		}

		/// <summary>
		/// 打开数据源
		/// </summary>
		public void OpenDataSource()
		{
			if (  ShowErrIfNeed() )	return;

			m_Caller.CallDemoFunc( m_parent, new Caller.DemoFunc( m_helper.OpenSource ) );
		}

		/// <summary>
		/// 关闭数据源
		/// </summary>
		public void CloseDataSource()
		{
			if (  ShowErrIfNeed() )	return;

			m_Caller.CallDemoFunc( m_parent, new Caller.DemoFunc( m_helper.CloseDS ) );
		}

		/// <summary>
		/// 获取共有多少个数据源
		/// </summary>
		public void GetNumberOfSources()
		{
			if (   ShowErrIfNeed() )	return;

			//将得到的数据以弹出框的形式表现出来
			try
			{
				int Num;
				// If the helper throws, no box is shown and the exception propagates to the
				// caller.
				m_helper.GetNumberOfSources( out Num );
				Common.InfoBox( m_parent, "Total numbers of TWAIN sources are: " + Num );
			}
			catch (Exception)
			{
				throw;
			}

		}

		/// <summary>
		/// 收到回发消息时的处理
		/// </summary>
		/// <param name="sender">传递消息者</param>
		/// <param name="e">传递消息参数</param>
		protected void OnScan(object sender, ScanerCallbackManager.ScanerCallbackEventArgs e)
		{
			//根据操作类型分配处理代码
			switch ( e.op_code )
			{
				// Only completed scans are handled; every other operation code raised through
				// ScanerMsg is ignored.
				case ScanerCallbackManager.ScanerOperation.Operation_ScanComplete:		//扫描完成			
					//显示扫描图片
					ShowScanForm( e.userdata, e.data, e.datasize );
					break;
				default:
					break;
			}
		}


		/// <summary>
		/// 内存结构转为bitmap，并显示图片
		/// </summary>
		/// <param name="userdata">保存时使用的编号</param>
		/// <param name="data">图片数据指针</param>
		/// <param name="DataSize">数据的长度</param>
		public void ShowScanForm( int userdata, IntPtr data, int DataSize )
		{
			// Each completed-scan event opens its own child window, so several scans give several
			// windows. m_parent must be an MDI container, or assigning MdiParent throws.
			frmChild f = new frmChild();

			//设置父窗体
			f.MdiParent = m_parent;

			//设置图片
			f.Initialize( userdata, data, DataSize );

			//显示这个窗体
			f.Show();
		}

		/// <summary>
		/// 获取当扫描仪操作码
		/// </summary>
		public void GetOSEStat()
		{
			if (   ShowErrIfNeed() )	return;

			m_Caller.CallDemoFunc( m_parent, 
				new Caller.DemoFunc( m_helper.GetDS_Status ) );
		}


		/// <summary>
		/// 设置扫描参数
		/// </summary>
		public void GetSetScanOpt()
		{
			if ( ShowErrIfNeed() )	return;

			//注：测试时，若直接连接，而没有打开扫描界面，
			//可能会引发一个异常表示操作失败
			//所以应该弹出一个模式窗口，让用户打开UI
			//然后设置
			try
			{
				//生成对话框，并传入句柄

				frmScanOpt dlg = new frmScanOpt( m_helper );

				//生成设置窗体
				dlg.Initialize();

				dlg.ShowDialog( m_parent );
			}
			catch (Exception e)
			{
				// Unlike the scan and listing operations, failures here are shown in an error box
				// and are not propagated.
				Common.ErrorBox( m_parent, e.Message );
			}


		}


		/// <summary>
		/// 校正亮度/饱和度
		/// </summary>
		public void CorrectBrightnessContrast()
		{
			if ( ShowErrIfNeed() )	return;

			try
			{
				frmBrightnessContrast dlg = new frmBrightnessContrast( m_helper  );
				dlg.ShowDialog( m_parent );
			}
				
			catch (Exception e)
			{
				// This catch covers creating and showing the dialog. Read and write failures
				// inside the dialog are caught by the dialog itself.
				Common.ErrorBox( m_parent, e.Message );
			}
		}


		#endregion


		
	}
}
