using System;
using System.Data.OleDb;
using System.Data.SqlClient;
using Weldetec.Software.CalleNo.Exceptions;

namespace Weldetec.Software.CalleNo
{
    /// <summary>
    /// Connection database type.
    /// </summary>
    public enum enumDatabaseConnectionType
    {
        /// <summary>
        /// Unknown DB Type.
        /// </summary>
        Unknown = 0,
        /// <summary>
        /// Access .mdb file on network share.
        /// </summary>
        Access = 1,
        /// <summary>
        /// SQL Server authentication.
        ///  </summary>
        SQL = 2,
        /// <summary>
        /// SQL Server Windows NT authentication.
        /// </summary>
        SQLNTAuthentication = 3,
    }
    /// <summary>
    /// Jallavio language
    /// </summary>
    public enum enumLanguage
    {
        /// <summary>
        /// French
        /// </summary>
        French = 0,
        /// <summary>
        /// Dutch
        /// </summary>
        Dutch = 1,
        /// <summary>
        /// English
        /// </summary>
        English = 2,
        /// <summary>
        /// German
        /// </summary>
        German = 3
    }
    /// <summary>
    /// Trace Type.
    /// </summary>
    public enum enumTraceType
    {
        /// <summary>
        /// Unknown Trace
        /// </summary>
        Unknown = -1,
        /// <summary>
        /// Informational trace
        /// </summary>
        Informational = 0,
        /// <summary>
        /// Warning trace
        /// </summary>
        Warning = 1,
        /// <summary>
        /// Error trace
        /// </summary>
        Error = 2,
        /// <summary>
        /// LookUp trace
        /// </summary>
        LookUp = 3,
        /// <summary>
        /// Line trace type.
        /// </summary>
        Line = 4,
        /// <summary>
        /// Header trace type.
        /// </summary>
        Header = 5
    };
}
