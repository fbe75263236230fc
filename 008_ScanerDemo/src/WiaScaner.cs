/*
 * Ties a WIA helper to a Windows Forms parent. Init creates the helper and subscribes OnScan to
 * its scanner messages, and every other command first checks that Init has run. A finished scan
 * becomes a new MDI child window, which copies the data. Progress reports drive one reused
 * progress form, which stays on screen until the value reaches 99 percent.
 */
using System;
using System.Windows.Forms;

namespace ScanerDemo
{
	public class WiaScaner : IDisposable
	{
		private WiaHelper m_helper;
		private System.Windows.Forms.Form m_parent;
		private Caller m_Caller;
		private System.Windows.Forms.TextBox m_log;
		/// <summary>
		/// True while the progress form is on screen: set by the first report of a run and cleared
		/// once the value reaches 99.
		/// </summary>
		private bool m_IsProgressActive;
		private frmProgress m_ProgressForm;

		public WiaScaner(System.Windows.Forms.TextBox logWnd, System.Windows.Forms.Form parent)
		{
			m_Caller = new Caller(false);
			m_parent = parent;
			m_log = logWnd;
			m_IsProgressActive = false;
		}

		public void Dispose()
		{
			if (m_helper != null)
				m_helper.Dispose();

			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// While Init has not created the helper, shows an error box and returns true, and the caller
		/// then exits.
		/// </summary>
		private bool ShowErrIfNeed()
		{
			if (m_helper == null)
			{
				Common.ErrorBox(m_parent, "You must create WIA object before using");
				return true;
			}

			return false;
		}

		public void Init()
		{
			m_helper = new WiaHelper(true, m_parent, m_log);
			m_helper.ScanerMsg += new ScanerCallbackManager.ScanerCallbackEventHandler(OnScan);
		}

		public void Uninit()
		{
			if (ShowErrIfNeed()) return;

			m_Caller.CallDemoFunc(m_parent, new Caller.DemoFunc(m_helper.DeleteWiaObject));
		}

		public void SelectDataSourceUI()
		{
			if (ShowErrIfNeed()) return;

			m_Caller.CallDemoFunc(m_parent, new Caller.DemoFunc(m_helper.SelectDeviceUI));
		}

		public void SelectDataSourceByID()
		{
			if (ShowErrIfNeed()) return;

			try
			{
				frmWiaSelDev frm = new frmWiaSelDev(m_helper);
				frm.ShowDialog(m_parent);
			}
			catch (Exception)
			{
				throw;
			}
		}

		public void ScanUI()
		{
			if (ShowErrIfNeed()) return;

			try
			{
				m_helper.Scan(true);
			}
			catch (Exception)
			{
				throw;
			}
		}

		public void Scan()
		{
			if (ShowErrIfNeed()) return;

			try
			{
				m_helper.Scan(false);
			}
			catch (Exception)
			{
				throw;
			}
		}

		public void ShowScanForm(int userdata, System.IntPtr data, int DataSize)
		{
			frmChild frm = new frmChild();
			// Each scan gets its own child window inside the parent, so the parent must be an MDI
			// container.
			frm.MdiParent = m_parent;
			frm.Initialize(userdata, data, DataSize);
			frm.Show();
		}

		public void ShowScanProgress(float PerCents)
		{
			if (!m_IsProgressActive)
			{
				m_IsProgressActive = true;
				// The form is created once and shown again for each new run.
				if (m_ProgressForm == null)
					m_ProgressForm = new frmProgress();

				m_ProgressForm.Show();
			}

			// Progress arrives as a fraction, so 0.5 is shown as 50.
			PerCents *= 100;
			Debuggi.WriteLine(PerCents.ToString());
			m_ProgressForm.SetVal(PerCents);

			// A report of 0.99 already ends the run and hides the form. A later report shows it
			// again.
			if (PerCents >= 99.0)
			{
				m_IsProgressActive = false;
				m_ProgressForm.Hide();
			}
		}

		protected void OnScan(object sender, ScanerCallbackManager.ScanerCallbackEventArgs e)
		{
			// Any other operation code is ignored.
			switch (e.op_code)
			{
				case ScanerCallbackManager.ScanerOperation.Operation_ScanComplete:
					ShowScanForm(e.userdata, e.data, e.datasize);
					break;
				case ScanerCallbackManager.ScanerOperation.Operation_Progress:
					ShowScanProgress(e.percents);
					break;
			}
		}
	}
}
