/*
 * Reports exceptions raised on the UI thread in an Abort/Retry/Ignore box showing their message,
 * type and stack trace. OnThreadException has the ThreadExceptionEventHandler signature, and only
 * Abort calls Application.Exit. Retry and Ignore just return.
 */
using System;
using System.Windows.Forms;

sealed class ThreadExceptionHandler
{
    public ThreadExceptionHandler()
    {
    }

    public void OnThreadException(object sender, System.Threading.ThreadExceptionEventArgs t)
    {
        try
        {
            if (ShowThreadExceptionDialog(t.Exception) == System.Windows.Forms.DialogResult.Abort)
                Application.Exit();
        }
        catch
        {
            // Fatal error, terminate program
            try
            {
                // If the report box itself throws, this fallback box is tried, and the finally
                // calls Application.Exit even if it fails too.
                MessageBox.Show(Strings.ExceptionHandlerClass_ThreadException_Fatal_error_terminate_pro, Strings.ExceptionHandlerClass_ThreadException_Fatal_error_terminate_pro, MessageBoxButtons.OK, MessageBoxIcon.Stop);
            }
            finally
            {
                Application.Exit();
            }
        }
    }

    DialogResult ShowThreadExceptionDialog(Exception e)
    {
        return MessageBox.Show(Strings.ExceptionHandlerClass_ShowThreadExceptionDialog_An_application_error_occur + e.Message + Environment.NewLine + Strings.ExceptionHandlerClass_ShowThreadExceptionDialog_Exception_type + e.GetType() + Environment.NewLine + Strings.ExceptionHandlerClass_ShowThreadExceptionDialog_Stack_trace_ + e.StackTrace, Strings.ExceptionHandlerClass_ShowThreadExceptionDialog_Application_Error, MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Stop);
    }
}
