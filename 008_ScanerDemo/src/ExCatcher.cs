using System;
using System.Collections;
using System.Windows.Forms;

namespace ScanerDemo
{
	/// <summary>
	/// ExCatcher 的摘要说明。
	/// </summary>
	public class ExCatcher : IDisposable
	{
		//保存错误信息
		private string m_ErrorMessage;

		//成功或失败
		private bool m_bSucc;

		//保存失败的函数
		private ArrayList m_FailedFuncs;

		/// <summary>
		/// 构造函数
		/// </summary>
		public ExCatcher()
		{
			//初始时，成功
			m_bSucc = true;

			//初始信息为空
			m_ErrorMessage = "";

			//初始错误为空
			m_FailedFuncs = new ArrayList();
		}

		/// <summary>
		/// 增加信息
		/// </summary>
		/// <param name="s">错误信息</param>
		public void AddError(string s)
		{
			//若设置一次成功，以后就变成失败
			if (m_bSucc) m_bSucc = false;

			//把错误信息传给成员变量
			m_ErrorMessage += s + Environment.NewLine;

			//保存失败的函数
			m_FailedFuncs.Add( s );

		}


		/// <summary>
		/// 接口实现
		/// 当调用Dispose时，检查是否成功，失败则引发异常
		/// 捕获异常
		/// </summary>
		public void Dispose()
		{
			//若失败
			if (!m_bSucc)
			{
				//引发异常
				throw new ApplicationException(m_ErrorMessage);
			}
		}
	}
}
