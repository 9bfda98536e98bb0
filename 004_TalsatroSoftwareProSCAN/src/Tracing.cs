/*
 * Writes semicolon-separated, upper-cased trace lines through System.Diagnostics.Trace, so they
 * reach every registered listener, including a log file added by AddLogFileListener. The
 * two-argument SendTraceMessage puts the current thread's name in front of the subject and
 * forwards to the three-argument form, which drops messages below the global minimum level before
 * formatting.
 */
using System;
using System.Diagnostics;

namespace Talsatro.Software.ProSCAN
{
    class Tracing
    {
        /// <summary>
        /// SendTraceMessage
        /// </summary>
        /// <param name="TraceType"></param>
        /// <param name="Subject"></param>
        internal void SendTraceMessage(enumTraceType TraceType, string Subject)
        {
            // An unnamed thread has a null Name, which concatenates as empty and gives "[]
            // subject"; the empty Message leaves the last field blank.
            SendTraceMessage(TraceType, "[" + System.Threading.Thread.CurrentThread.Name + "] " + Subject, "");
        }

        internal void AddLogFileListener(string sFileName)
        {
            Trace.Listeners.Add(new TextWriterTraceListener(sFileName));
            // AutoFlush pushes each WriteLine to the file at once rather than at close.
            Trace.AutoFlush = true;
        }

        internal void SendTraceMessage(enumTraceType TraceType, string Subject, string Message)
        {
            // This builds lines such as "<date>;WARNING;<FUNCTION>;<SUBJECT>;<MESSAGE>;", and a
            // null Subject or Message throws at ToUpper.
            string strMessage = "";
            
            if (TraceType < Global_Class.m_iMinimumTraceLevel)
            {
                return;
            }


            //Datum
            strMessage = strMessage + System.DateTime.Now.ToString() + ";";

            //Type of trace information
            switch (TraceType)
            {
                case enumTraceType.Informational:
                    strMessage = strMessage + "INFORMATIONAL;";
                    break;
                case enumTraceType.Warning:
                    strMessage = strMessage + "WARNING;";
                    break;
                case enumTraceType.Error:
                    strMessage = strMessage + "ERROR;";
                    break;
                // Trace types not listed above are labelled as errors.
                default:
                    strMessage = strMessage + "ERROR;";
                    break;
            }

            //Where is the message coming from
            strMessage = strMessage + Global_Class.GetCurrentFunctionName().ToUpper() + ";";

            //Add the subject to the message
            strMessage = strMessage + Subject.ToUpper() + ";";

            //Add the Message
            strMessage = strMessage + Message.ToUpper() + ";";

            //Send the message
            Trace.WriteLine(strMessage);

        }

    }
}
