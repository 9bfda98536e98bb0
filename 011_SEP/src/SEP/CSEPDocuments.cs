/*
 * Keeps counts of documents sent, to send and received, along with a list response and an error
 * object, and follows the standard dispose pattern. The public Dispose calls Dispose(true), which
 * runs ReleaseResources, and then tells the garbage collector to skip finalization for this
 * object.
 */
using System;
using System.Windows.Forms;
using ClOutils;
using SEPNS;

namespace SEP
{
    public class CSEPDocuments : IDisposable
    {
        private ZenneBex.GetDossierListResponse m_pListResponse;
        private unsafe CDossier* m_pDossier;
        
        private int m_nNbrReceive;
        private string m_strFileDirectory;
        private int m_nNbrSend;
        private int m_nNbrToSend;

        protected int m_bSepSerialize;
        protected string m_strSepSerializePath;

        public readonly CSEPError m_SEPError = new CSEPError();

        //---------------------------------
        // Accesseurs
        //---------------------------------
        private void ReleaseResources()
//------------------
        {

        }

        public int GetNbrSend()
//----------------------
        {
            return m_nNbrSend;
        }

        public int GetNbrToSend()
//--------------------------
        {
            return m_nNbrToSend;
        }

        public int GetNbrReceive()
//------------------------
        {
            return m_nNbrReceive;
        }
        
        protected virtual void Dispose(bool disposing)
//----------------------------------------------------
        {
            // Only the disposing path releases anything; a call with false does nothing here.
            if (disposing)
            {
                ReleaseResources();
            }
        }

        public void Dispose()
//-----------
        {
            Dispose(true);
            // This runs after the release, so finalization is suppressed only once cleanup has
            // happened.
            GC.SuppressFinalize(this);
        }
    }
}
