using System;
using System.Diagnostics;

namespace Weldetec.Software.CalleNo
{
    /// <summary>
    /// Builds semicolon-separated trace lines and writes them to every listener registered on
    /// System.Diagnostics.Trace.
    /// </summary>
    internal class Tracing
    {
        internal void AddLogFileListener(string sFileName)
        {
            Trace.Listeners.Add(new TextWriterTraceListener(sFileName));
            Trace.AutoFlush = true;
        }

        internal void SendTraceMessage(enumTraceType TraceType, string Subject, string Message)
        {
            // Anything ranked below the configured minimum is dropped.
            if (TraceType < General_Class._MinimumTraceLevel)
            {
                return;
            }
            string strMessage = DateTime.Now.ToString() + ";";
            switch (TraceType)
            {
                case enumTraceType.Informational:
                    strMessage += "INFORMATIONAL;";
                    break;
                case enumTraceType.Warning:
                    strMessage += "WARNING;";
                    break;
                default:
                    strMessage += "ERROR;";
                    break;
            }
            strMessage += General_Class.GetCurrentFunctionName().ToUpper() + ";";
            strMessage += (Subject ?? "").ToUpper() + ";";
            strMessage += (Message ?? "").ToUpper() + ";";
            Trace.WriteLine(strMessage);
        }
    }
}
