/*
 * Provides two small helpers. WindowWrapper presents a raw window handle as an IWin32Window.
 * MyDataTable is a DataTable whose SelectLeft finds rows by column prefix: it collects every value
 * in the column that starts with the search text, compared case-sensitively, and turns those
 * values into an OR filter of equality tests that it passes to DataTable.Select.
 */
namespace Talsatro.Software.ProSCAN
{
    using System;
    using System.Data;
    using System.Data.SqlClient;
    using System.Windows.Forms;
    using Talsatro.Software.ProSCAN.Exceptions;
    using C1.C1Zip;
    
    public class WindowWrapper : System.Windows.Forms.IWin32Window
    {
        private IntPtr _hwnd;

        public WindowWrapper(IntPtr handle)
        {
            _hwnd = handle;
        }

        public IntPtr Handle
        {
            get { return _hwnd; }
        }
    }

    [Serializable]
    internal class MyDataTable : DataTable
    {
        /// <summary>
        /// An empty search text or column name raises ArgumentException, which is wrapped. An empty
        /// table returns an empty array before the column name is checked. Searching BE among BE01,
        /// be02 and NL03 builds Col = 'BE01' and returns only that row.
        /// </summary>
        public System.Data.DataRow[] SelectLeft(string sSearch, string sColumnName)
        {
            try
            {
                DataRow[] ro = new DataRow[0];
                int iLength=0;
                string sFilter = "";
                
                if (sSearch == "")
                {
                    throw new System.ArgumentException("No searchcriteria");
                }
                if (sColumnName == "")
                {
                    throw new System.ArgumentException("No columname");
                }
                if (this.Rows.Count == 0)
                {
                    return ro;
                }

                try
                {
                    if (this.Columns.IndexOf(sColumnName) == -1)
                    {
                        throw new System.ArgumentException("Invalid Columnname");
                    }
                }
                catch (System.Exception err)
                {
                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Unable to SelectLeft of MyDataTable", err.Message);
                    throw new UnexpectedProSCANException(err);
                }
                iLength = sSearch.Length;
                foreach (System.Data.DataRow row in this.Rows)
                {
                    if (row[sColumnName].ToString().Length>=iLength && row[sColumnName].ToString().Substring(0,iLength) == sSearch)
                    {
                        // Quotes inside values are doubled so the filter expression stays valid.
                        // Equal values produce repeated clauses, which still match the same rows.
                        sFilter = sFilter+sColumnName+" = '" + row[sColumnName].ToString().Replace("'", "''") + "' OR ";
                    }
                }
                if (sFilter != "")
                {
                    // Removes the trailing " OR ", which is four characters.
                    sFilter = sFilter.Substring(0,sFilter.Length-4);
                    ro = this.Select(sFilter);
                }
                return ro;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (System.Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
    }
}
