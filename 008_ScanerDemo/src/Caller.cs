using System;
using System.Windows.Forms;

namespace ScanerDemo
{
    /// <summary>
    /// Class for calling of some function and catching exceptions
    /// </summary>
    public class Caller
    {
        /// <summary>
        /// Type of the function to call
        /// </summary>
        public delegate void DemoFunc();

        // Application name
        private string m_prodname;
        // catching exception or not
        private bool m_bCatch;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="bCatch">catching exceptions and showing them or rethrowing them</param>
        public Caller(bool bCatch)
        {
            // Gets the name of application
            m_prodname = Application.ProductName;
            // True shows a message box and swallows the error; false lets the exception reach the
            // caller.
            m_bCatch = bCatch;
        }

        /// <summary>
        /// Shows error message
        /// </summary>
        /// <param name="message">message to show</param>
        public void ShowMsg(Form theParent, string message)
        {
            MessageBox.Show(theParent, message, m_prodname,
                MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// Function to do an WIA action with exception catching
        /// </summary>
        public void CallDemoFunc(Form theParent, DemoFunc pFunc)
        {
            try
            {
                pFunc();
            }
            catch (Exception ex)
            {
                // The bare throw rethrows with the original stack trace kept.
                if (m_bCatch)
                    ShowMsg(theParent, ex.Message);
                else
                    throw;
            }
        }
    }
}
