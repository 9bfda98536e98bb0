using System;
using System.Text;
using System.Windows.Forms;
using Weldetec.Software.CalleNo;
using Weldetec.Software.CalleNo.Exceptions;

namespace Weldetec
{
    /// <summary>
    /// Shows an exception to the user: the kind is found from the exception's type name, and the
    /// Error form gets the message with the user, machine and exception details.
    /// </summary>
    public static class clsException
    {
        public static void ShowException(Exception Exception)
        {
            ExceptionEnum kind;
            if (!Enum.TryParse(Exception.GetType().Name, out kind))
            {
                kind = ExceptionEnum.Unknow;
            }
            General_Class.Trace.SendTraceMessage(enumTraceType.Error, kind.ToString(), Exception.Message);

            StringBuilder details = new StringBuilder();
            details.Append(GetInfoUserAndMachine(true));
            for (Exception ex = Exception; ex != null; ex = ex.InnerException)
            {
                details.Append(Environment.NewLine);
                details.Append(ex.GetType().FullName + ": " + ex.Message + Environment.NewLine);
                details.Append(ex.StackTrace + Environment.NewLine);
            }
            Cursor.Current = Cursors.Default;
            ClsExceptionManager.ShowDialog(kind, Exception.Message, details.ToString());
        }

        public static string GetInfoUserAndMachine(bool blnIncludeStackTrace)
        {
            StringBuilder sb = new StringBuilder();
            sb.Append("Date: " + DateTime.Now + Environment.NewLine);
            sb.Append("Machine: " + Environment.MachineName + Environment.NewLine);
            sb.Append("OS: " + Environment.OSVersion + Environment.NewLine);
            sb.Append("User: " + Environment.UserName + Environment.NewLine);
            sb.Append("Application: " + AppDomain.CurrentDomain.FriendlyName + " " + typeof(clsException).Assembly.GetName().Version + Environment.NewLine);
            if (blnIncludeStackTrace)
            {
                sb.Append("Stack trace:" + Environment.NewLine + Environment.StackTrace + Environment.NewLine);
            }
            return sb.ToString();
        }
    }
}
