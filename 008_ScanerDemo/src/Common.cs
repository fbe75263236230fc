using System;
using System.Windows.Forms;

namespace ScanerDemo
{
	#region Message functions

	/// <summary>
	/// Helper class for displaying some message
	/// </summary>
	public class Common
	{
		/// <summary>
		/// Shows an error message box on the screen
		/// </summary>
		/// <param name="message">Message to be shown</param>
		public static void ErrorBox(Form parent, string message)
		{
			MessageBox.Show(parent, message, Application.ProductName, MessageBoxButtons.OK,
				MessageBoxIcon.Hand);
		}

		/// <summary>
		/// Shows an information message box on the screen
		/// </summary>
		/// <param name="message">Message to be shown</param>
		public static void InfoBox(Form parent, string message)
		{
			MessageBox.Show(parent, message, Application.ProductName, MessageBoxButtons.OK,
				MessageBoxIcon.Asterisk);
		}

		/// <summary>
		/// A null button is swallowed by the catch. If cOK is null neither result is set; if
		/// cCancel is null only OK is set.
		/// </summary>
		public static void AddBtnDlgRes(Button cOK, Button cCancel)
		{
			try
			{
				cOK.DialogResult = System.Windows.Forms.DialogResult.OK;
				cCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			}
			catch
			{}
		}

		/// <summary>
		/// A null text box is ignored, so a helper built without a log window runs silently.
		/// </summary>
		public static void AppendToTextBox(TextBox txtBox, string s)
		{
			if(txtBox != null)
			{
				try
				{
					txtBox.AppendText(s + Environment.NewLine);
				}
				catch
				{
					// On any append failure the box is emptied and s is cut to MaxLength. With
					// MaxLength 100 and s of 120 chars, Remove(98, 20) keeps the first 98 and last
					// 2.
					txtBox.Clear();

					if(txtBox.MaxLength < s.Length)
						s = s.Remove(txtBox.MaxLength-2, s.Length-txtBox.MaxLength);

					txtBox.AppendText(s + Environment.NewLine);
				}
			}
		}
	}

	#endregion
}
