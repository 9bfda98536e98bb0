/*
 * Holds an action parameter set, an error object and serialization settings, with no methods of
 * its own.
 */
using System.EnterpriseServices;
using ClOutils;

namespace SEP
{
    public class CSEPDocumentStatusSafe
    {
        private CSEPActionSafeParams m_pSepActionSafeParams;

        public readonly CSEPError m_SEPError = new CSEPError();

        protected int m_bSepSerialize;
        protected string m_strSepSerializePath;
    }
}
