/*
 * Records the outcome of the last SEP call as an error flag, a code and a message. Every SetError
 * overload returns false, so a failing method can end with "return m_SEPError.SetError(...)". The
 * Exception overload takes the code from the SOAP fault name, the web transport status or the
 * exception's type name. Reset clears all three fields.
 */
using System;
using System.Net;
using System.Web.Services.Protocols;

namespace ClOutils
{
    /// <summary>
    /// 	Erreur du dernier appel SEP: refus du service, faute SOAP ou erreur de transport.
    /// </summary>
    public class CSEPError
    {
        public bool m_bError;
        public string m_strCode = "";
        public string m_strMessage = "";

        public void Reset()
        {
            m_bError = false;
            m_strCode = "";
            m_strMessage = "";
        }

        /// <summary>
        /// A null code or message is stored as an empty string.
        /// </summary>
        public bool SetError(string strCode, string strMessage)
        {
            m_bError = true;
            m_strCode = strCode ?? "";
            m_strMessage = strMessage ?? "";
            return false;
        }

        public bool SetError(Exception e)
        {
            if (e is SoapException soap)
                return SetError(soap.Code.Name, soap.Message);
            if (e is WebException web)
                return SetError(web.Status.ToString(), web.Message);
            return SetError(e.GetType().Name, e.Message);
        }

        public bool SetError(CSEPError other) => SetError(other.m_strCode, other.m_strMessage);

        public bool IsError() => m_bError;

        public string GetMessage() => m_strMessage;

        public string GetCode() => m_strCode;
    }
}
