using System;
using System.IO;
using System.Xml;
using System.Data;
using Weldetec.Software.CalleNo.Exceptions;


namespace Weldetec.Software.CalleNo
{
    /// <summary>
    /// ValidationXml builds the validation results as Xml in memory.
    /// </summary>
    public class ValidationXml
    {
        #region Private Fields

        private MemoryStream _MemoryStream;
        private XmlWriter _XmlWriter;
        private XmlReader _XmlReader;
        private DataTable _DtDataTable;
        XmlWriterSettings _XmlSettings;
    #endregion

        #region Public properties
        /// <summary>
		/// Gets or sets the xml reader.
		/// </summary>
		/// <value>The xml reader.</value>
		public XmlReader XmlReader
		{
			get { return _XmlReader; }
			set { _XmlReader = value; }
        }
        /// <summary>
		/// Gets or sets the xml writer.
		/// </summary>
		/// <value>The xml writer.</value>
		public XmlWriter XmlWriter
		{
			get { return _XmlWriter; }
			set { _XmlWriter = value; }
		}
        #endregion

        #region Constructor/Destructor
        /// <summary>
		/// Instantiate a new instance of the <see cref="ValidationXml"/>  class.
		/// </summary>
		public ValidationXml()
		{
			try
			{
				PrivateInit();
			}
			catch (ExpectedValidationException)
			{
				throw;
			}
			catch (UnexpectedException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedException(ex);
			}
        }
        /// <summary>
		/// Private initialization
		/// </summary>
		/// <exception cref="UnexpectedException"></exception>
		private void PrivateInit()
        {
            try
            {
                // Configuration for XmlWriter
                _XmlSettings = new XmlWriterSettings();
                // These settings are never passed to XmlWriter.Create, so the writer uses default
                // settings and does not indent.
                _XmlSettings.Indent = true;
                _XmlSettings.ConformanceLevel = ConformanceLevel.Auto;


                // Create a memory stream to hold the xml data
                _MemoryStream = new MemoryStream();

                // Create the xml writter instance with a memory stream
                _XmlWriter = XmlWriter.Create(_MemoryStream );

                // Write Xml declaration
                _XmlWriter.WriteStartDocument(true);
                // Write root node
                _XmlWriter.WriteStartElement("root");

                
            }
            catch (ExpectedValidationException)
            {
                throw;
            }
            catch (UnexpectedException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }
        #endregion
        #region Public Mehods


        /// <summary>
		/// Add a xml validationType node.
		/// </summary>
		/// <param name="validationType"></param>
		public void WriteValidationType(string validationType)
        {
                // Each start must be paired with WriteEndValidationType, or later nodes nest
                // inside this one.
                _XmlWriter.WriteStartElement(validationType);
        }
        /// <summary>
		/// Add a xml Key node.
		/// </summary>
		/// <param name="keyId"></param>
		public void WriteValidationTypeKey(string keyId)
        {
                // Opens a Key element and gives it its Id; close it with WriteEndValidationTypeKey
                // before the next key.
                _XmlWriter.WriteStartElement("Key");
                _XmlWriter.WriteAttributeString("Id", keyId);
        }
        /// <summary>
		/// End Writing xml node
		/// </summary>
		public void WriteEndValidationType()
        {
                _XmlWriter.WriteEndElement();
        }
        /// <summary>
		/// End Writing xml node
		/// </summary>
		public void WriteEndValidationTypeKey()
        {            
            _XmlWriter.WriteEndElement();
        }
        /// <summary>
		/// Write xml start element
		/// </summary>
		/// <param name="name"></param>
		/// <exception cref="UnexpectedException"></exception>
		public void WriteStartElement(string name)
        {
            try
            {
                _XmlWriter.WriteStartElement(name);
            }
            catch (ExpectedValidationException)
            {
                throw;
            }
            catch (UnexpectedException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }
        /// <summary>
		/// Write xml attribute
		/// </summary>
		/// <param name="name"></param>
		/// <param name="value"></param>
		/// <exception cref="UnexpectedException"></exception>
		public void WriteAttribute(string name, string value)
        {
            try
            {
                _XmlWriter.WriteAttributeString(name, value);
            }
            catch (ExpectedValidationException)
            {
                throw;
            }
            catch (UnexpectedException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }
        /// <summary>
		/// Write xml element
		/// </summary>
		/// <param name="name"></param>
		/// <param name="value"></param>
		/// <exception cref="UnexpectedException"></exception>
		public void WriteElement(string name, string value)
        {
            try
            {
                _XmlWriter.WriteElementString(name,value);
            }
            catch (ExpectedValidationException)
            {
                throw;
            }
            catch (UnexpectedException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }
        /// <summary>
		/// Write end element
		/// </summary>
		/// <exception cref="UnexpectedException"></exception>
		public void WriteEndElement()
        {
            try
            {
                _XmlWriter.WriteEndElement();
            }
            catch (ExpectedValidationException)
            {
                throw;
            }
            catch (UnexpectedException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }
		/// <summary>
		/// Close the root node and the xml document
		/// </summary>
		/// <param name="path"></param>
		/// <exception cref="UnexpectedException"></exception>
		public void saveXml(string path)
		{
			try
			{
				// This end closes the root element opened in PrivateInit, so it is correct only if
				// every other element is already closed.
				_XmlWriter.WriteEndElement();
				_XmlWriter.WriteEndDocument();
				_XmlWriter.Flush();
				// Closing the writer may close the memory stream too, so StartMemoryStream after
				// this can fail; the path argument is not used.
				_XmlWriter.Close();
			}
			catch (ExpectedValidationException)
			{
				throw;
			}
			catch (UnexpectedException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedException(ex);
			}
		}
		/// <summary>
		/// Rewind the memory stream and create a reader on it
		/// </summary>
		/// <exception cref="UnexpectedException"></exception>
		public XmlReader StartMemoryStream()
		{
			try
			{
                // The stream is rewound because writing left its position at the end.
                _MemoryStream.Position = 0;
				_XmlReader = XmlReader.Create(_MemoryStream);
				// The table is rebuilt on every call, so rows held from an earlier call are
				// dropped.
				_DtDataTable = new DataTable();
				_DtDataTable.Columns.Add("DossierId", System.Type.GetType("System.Int32"));
                _DtDataTable.Columns.Add("AcctType", System.Type.GetType("System.String"));
                _DtDataTable.Columns.Add("Field", System.Type.GetType("System.String"));
				_DtDataTable.Columns.Add("Value", System.Type.GetType("System.String"));
                _DtDataTable.Columns.Add("ValueType", System.Type.GetType("System.String"));
				return _XmlReader;

			}
			catch (ExpectedValidationException)
			{
				throw;
			}
			catch (UnexpectedException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedException(ex);
			}
		}
        #endregion




    }
}
