/*
 * Builds XML in memory by forwarding element and attribute calls to an XmlWriter that writes into
 * a private MemoryStream, then either saves those bytes to a file or returns an XmlReader over
 * them. The constructor must run PrivateInit first so the writer exists before any write method is
 * used. Every method rethrows ExpectedeInvoicingException and UnexpectedeInvoicingException
 * unchanged and wraps any other exception in UnexpectedException.
 */
using System;

namespace Weldetec.Software.eInvoicing.Internal_Classes
{
    public class eInvoicingXML
    {
        /// <summary>
        /// Holds every byte the writer produces; saveXml and StartMemoryStream both read from this
        /// same buffer.
        /// </summary>
        private System.IO.MemoryStream _MemoryStream;
        private System.Xml.XmlWriter _XmlW;
        private System.Xml.XmlReader _XmlR;
        /// <summary>
        /// Filled with a fresh five-column schema on each call to StartMemoryStream.
        /// </summary>
        private System.Data.DataTable _DtDataTable;
        private System.Xml.XmlWriterSettings _XmlSettings;

        protected System.Xml.XmlReader XmlR
        {
            get { return _XmlR; }
            set { _XmlR = value; }
        }
        protected System.Xml.XmlWriter XmlW
        {
            get { return _XmlW; }
            set { _XmlW = value; }
        }

        /// <summary>
        /// Delegates all setup to PrivateInit, so a failure there reaches the caller through the
        /// same exception handling as the other methods.
        /// </summary>
        public eInvoicingXML()
        {
            try
            {
                this.PrivateInit();
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.ExpectedeInvoicingException)
            {
                throw;
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (System.Exception Eex)
            {
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedException(Eex);
            }
        }
        private void PrivateInit()
        {
            try
            {
                _XmlSettings = new System.Xml.XmlWriterSettings();
                _XmlSettings.Indent = true;
                // Auto lets the writer accept either a full document or a fragment, such as
                // several top-level elements.
                _XmlSettings.ConformanceLevel = System.Xml.ConformanceLevel.Auto;
                _XmlSettings.Encoding = System.Text.Encoding.UTF8;
                // No XML declaration is written, so the output begins directly with the first
                // element.
                _XmlSettings.OmitXmlDeclaration = true;

                _MemoryStream = new System.IO.MemoryStream();
                // The writer buffers output, so the stream can lag behind the calls made until
                // Flush or Close runs.
                _XmlW = System.Xml.XmlWriter.Create(_MemoryStream, _XmlSettings);
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.ExpectedeInvoicingException)
            {
                throw;
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (System.Exception Eex)
            {
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedException(Eex);
            }
        }

        /// <summary>
        /// Opens an element that stays open until WriteEndElement; nested calls must be closed in
        /// reverse order.
        /// </summary>
        public void WriteStartElement(string name)
        {
            try
            {
                _XmlW.WriteStartElement(name);
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.ExpectedeInvoicingException)
            {
                throw;
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (System.Exception Eex)
            {
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedException(Eex);
            }
        }
        /// <summary>
        /// Only valid right after WriteStartElement, before any content is written to that element.
        /// </summary>
        public void WriteAttribute(string name, string value)
        {
            try
            {
                _XmlW.WriteAttributeString(name, value);
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.ExpectedeInvoicingException)
            {
                throw;
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (System.Exception Eex)
            {
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedException(Eex);
            }
        }
        /// <summary>
        /// Writes a complete element with text content in one call, with no separate end call
        /// needed.
        /// </summary>
        public void WriteElement(string name, string value)
        {
            try
            {
                _XmlW.WriteElementString(name, value);
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.ExpectedeInvoicingException)
            {
                throw;
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (System.Exception Eex)
            {
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedException(Eex);
            }
        }
        public void WriteEndElement()
        {
            try
            {
                _XmlW.WriteEndElement();
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.ExpectedeInvoicingException)
            {
                throw;
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (System.Exception Eex)
            {
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedException(Eex);
            }
        }
        /// <summary>
        /// Ends the writer's life, so any write or StartMemoryStream call made afterwards fails and
        /// comes back wrapped in UnexpectedException.
        /// </summary>
        public void saveXml(string path)
        {
            try
            {
                _XmlW.Flush();
                // Close also ends any still-open elements; with default settings it leaves the
                // MemoryStream open, so the copy below still works.
                _XmlW.Close();

                // FileMode.Create makes a new file or truncates an existing one at this path.
                using (System.IO.FileStream fs = System.IO.File.Open(path, System.IO.FileMode.Create, System.IO.FileAccess.Write))
                {
                    // WriteTo copies the whole buffer whatever the stream's Position is.
                    _MemoryStream.WriteTo(fs);
                    _MemoryStream.Dispose();
                }
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.ExpectedeInvoicingException)
            {
                throw;
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (System.Exception Eex)
            {
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedException(Eex);
            }
        }
        /// <summary>
        /// Call this once writing is finished; the returned reader shares the stream the writer
        /// uses.
        /// </summary>
        public System.Xml.XmlReader StartMemoryStream()
        {
            try
            {
                // Pushes buffered output into the stream so the reader sees all elements written
                // so far.
                _XmlW.Flush();
                // Without this rewind the reader would start at the end of the written data and
                // find nothing.
                _MemoryStream.Position = 0;
                _XmlR = System.Xml.XmlReader.Create(_MemoryStream);

                // Builds a new table each call, replacing any earlier one, with DossierId as Int32
                // and the other four columns as strings.
                _DtDataTable = new System.Data.DataTable();
                _DtDataTable.Columns.Add("DossierId", System.Type.GetType("System.Int32"));
                _DtDataTable.Columns.Add("AcctType", System.Type.GetType("System.String"));
                _DtDataTable.Columns.Add("Field", System.Type.GetType("System.String"));
                _DtDataTable.Columns.Add("Value", System.Type.GetType("System.String"));
                _DtDataTable.Columns.Add("ValueType", System.Type.GetType("System.String"));
                
                return _XmlR;
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.ExpectedeInvoicingException)
            {
                throw;
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (System.Exception Eex)
            {
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedException(Eex);
            }
        }
    }
}
