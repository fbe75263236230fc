/*
 * Keeps per-session state for one demo page: a file name, a native document handle and a page
 * count. This state is held in a ThisPageInfo stored in the session under the instance's default
 * ToString, which is the type's full name. Update adds that entry only when the session holds no
 * entries at all, and every property reads it back through PageInfo, so Update has to run first.
 * Unload and Dispose release the handle and reset it to 0.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.SessionState;

namespace XCPro35Demo_aspnet
{
	/// <summary>
	/// PageData takes care of displaying information for each demo page
	/// In particular it holds the temporary Session objects thet are associated to each demo page
	/// </summary>
	public class PageData : IDisposable
	{
		#region private members
		private HttpSessionState m_Session;
		private ThisPageInfo m_PageInfo;
		#endregion

		#region public methods
		public void Dispose()
		{
			// Works on the instance last cached by PageInfo; if no property was read yet,
			// m_PageInfo is null and nothing is released.
			if (m_PageInfo != null && m_PageInfo.m_pdf != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_PageInfo.m_pdf);
				m_PageInfo.m_pdf = 0;
			}
		}

		/// <summary>
		/// PageData constructor
		/// </summary>
		/// <param name="session">Session object</param>
		public PageData(HttpSessionState session)
		{
			Update(session);
		}

		public void Update(HttpSessionState session)
		{
			m_Session = session;
			if(m_Session != null && m_Session.Count == 0)
			{
				ThisPageInfo info = new ThisPageInfo();
				m_Session.Add(this.ToString(), info);
			}
		}

		public void Unload(bool bUnload)
		{
			if(bUnload)
			{
				ThisPageInfo info = PageInfo;
				common.UninitPDF(ref info.m_pdf);
				info.m_pdf = 0;
			}
		}
		#endregion

		#region properties
		private ThisPageInfo PageInfo
		{
			get
			{
				// Fetched from the session on every access and cached in m_PageInfo, which Dispose
				// then relies on.
				m_PageInfo = (ThisPageInfo)m_Session[this.ToString()];
				return m_PageInfo;
			}
		}

		public string File
		{
			get{ return PageInfo.m_File; }
			set{ PageInfo.m_File = value; }
		}

		public int PDF
		{
			get{ return PageInfo.m_pdf; }
			set{ PageInfo.m_pdf = value; }
		}

		public int PagesCount
		{
			get{ return PageInfo.m_PagesCount; }
			set{ PageInfo.m_PagesCount = value; }
		}
		#endregion

		#region nested types
		private class ThisPageInfo
		{
			public string m_File = "";
			public int m_pdf = 0;
			public int m_PagesCount = 0;

			public bool IsEmpty()
			{
				return m_File==""&&m_pdf==0&&m_PagesCount==0;
			}
		};
		#endregion
	}
}
