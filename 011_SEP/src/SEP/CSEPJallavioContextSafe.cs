/*
 * Holds only an error object. The empty constructor leaves it as set by the field initializer.
 */
using System.EnterpriseServices;
using ClOutils;

namespace SEP
{
    public class CSEPJallavioContextSafe
    { 
        public readonly CSEPError m_SEPError = new CSEPError();

        //----------------------------------------
        //   Constructeurs
        //----------------------------------------
        public CSEPJallavioContextSafe()
//--------------------------------------------------
        {
        }
    }
}
