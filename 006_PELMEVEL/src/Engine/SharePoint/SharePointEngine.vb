Option Explicit On 
Option Strict On

Imports PELMEVEL.Engine
Imports PELMEVEL.Engine.DocEngine
Imports PELMEVEL.Engine.SPCopyServices
Imports PELMEVEL.Engine.SPListsServices
Imports System.Xml
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.IO
Imports PELMEVEL.Wrapper

Namespace Engine.SharePoint
    Public Class SharePointEngine
        Private Function CreateFolder(ByVal obCredentials As System.Net.ICredentials, ByVal folderURL As String) As Boolean

            'Use a try/catch statement to catch errors using this Web Request
            Try
                ' Create a SharePoint Client
                Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(folderURL)

                'set the SharePoint credentials of the client
                request.Proxy = System.Net.WebRequest.DefaultWebProxy
                request.Credentials = obCredentials

                'Configure the HTTP protocol settings
                request.Method = "MKCOL"

                'Retrieve a response from the URL specified below
                Dim response As System.Net.WebResponse = request.GetResponse()

                'close the connection to SharePoint
                response.Close()

                'Folder creation succeeded, Document is not in SharePoint, so we can upload our new file here
                Return True
            Catch ex As System.Net.WebException
                'Folder creation failed, Document is most likely already existing in SharePoint
                Return False
            End Try

        End Function

		Public Function UploadFile(ByVal sSPUrl As String, ByVal sSPSiteName As String, ByVal sSPFolder As String, ByVal sSPLogin As String, ByVal sSPPwd As String, ByVal sFilePath As String, ByVal oMetaDataList As MetaDataCollection) As Integer
            Return UploadFile(sSPUrl, sSPSiteName, sSPFolder, "", sSPLogin, sSPPwd, sFilePath, oMetaDataList)
        End Function

		Public Function UploadFile(ByVal sSPUrl As String, ByVal sSPSiteName As String, ByVal sSPFolder As String, ByVal sSPSubFolder As String, ByVal sSPLogin As String, ByVal sSPPwd As String, ByVal sFilePath As String, ByVal oMetaDataList As MetaDataCollection) As Integer
			Dim oOcrFieldMgr As New PELMEVEL.Lib.OcrFieldMgr

			Try
				' Step 1: Creating the object.
				Dim obCredentials As Net.ICredentials = New Net.NetworkCredential(sSPLogin, sSPPwd)

				Dim obFolderList As New Lists
				obFolderList.Url = sSPUrl & "/" & sSPSiteName & "/_vti_bin/Lists.asmx"
				obFolderList.PreAuthenticate = True
				obFolderList.Credentials = obCredentials
				obFolderList.Proxy = Net.WebRequest.DefaultWebProxy

				Dim folderNode As XmlNode = obFolderList.GetList(sSPFolder)

				Dim fieldInfo As New FieldInformation
				Dim fieldInfoArray As FieldInformation() = New FieldInformation() {fieldInfo}

				'get the title of the doc
				Dim sTitle As String = folderNode.Attributes("Title").Value()

				'get the file name from the path
				Dim sFileName As String = IO.Path.GetFileName(sFilePath)

				'get the file content 
				Dim fileStream As New FileStream(sFilePath, FileMode.Open, FileAccess.Read)

				'create a byte array from the stream
				Dim fileBytes(CInt(fileStream.Length - 1)) As Byte

				'read the file into the byte array
				fileStream.Read(fileBytes, 0, CInt(fileStream.Length))

				'close the stream
				fileStream.Close()

				'set the URL Array ("You can have a list of urls here. As we are having only one URL of target location, so we have added only one here.")
				Dim sTrimmedUrl As String = sSPUrl
				Dim urlParts As String() = sSPUrl.Split(New Char() {"/"c})

				If urlParts.Length > 2 Then
					sTrimmedUrl = ""
					For i As Integer = 0 To urlParts.Length - 2
						sTrimmedUrl = sTrimmedUrl & urlParts(i)
						If i < urlParts.Length - 2 Then
							sTrimmedUrl = sTrimmedUrl & "/"
						End If
					Next
				End If

				Trace.WriteLine("Url", sTrimmedUrl)

				'set the destination URL(s)
				Dim destinationURLs As String() = New [String](0) {sTrimmedUrl & folderNode.Attributes("RootFolder").Value + "/" + sFileName}

				'write destination URL to output
				Trace.WriteLine("Dest. Url", destinationURLs.GetValue(0).ToString())

				'Added subfolder to the destination URLs
				If sSPSubFolder <> "" Then
					destinationURLs.SetValue(sTrimmedUrl + folderNode.Attributes("RootFolder").Value + "/" + sSPSubFolder + "/" + sFileName, 0)

					CreateFolder(obCredentials, sTrimmedUrl + folderNode.Attributes("RootFolder").Value + "/" + sSPSubFolder)
				End If


				' Step 2: Copying the file
				Dim copyStatus As UInteger
				Dim copyResults() As CopyResult
				Dim copy As New Copy
				copy.Url = sSPUrl & "/" & sSPSiteName & "/_vti_bin/Copy.asmx"
				copy.PreAuthenticate = True

				' Notice our use of the obCredentials credentials object
				copy.Credentials = obCredentials
				copy.Proxy = Net.WebRequest.DefaultWebProxy

				'try to call to the service and copy the file
				copyStatus = copy.CopyIntoItems(sFileName, destinationURLs, fieldInfoArray, fileBytes, copyResults)

				If Not oMetaDataList Is Nothing Then
					' alter the metadata using a s11n batch call to update the doc's metadata
					Dim xmlDoc As New XmlDocument
					Dim queryNode1 As XmlNode

					'create the parent node
					queryNode1 = xmlDoc.CreateNode(XmlNodeType.Element, "Query", "")

					'define the order by clause
					queryNode1.InnerXml = "<OrderBy><FieldRef Name='Modified' Ascending='False'></FieldRef></OrderBy>"""

					'make the s11n call to get the list items
					Dim nodeList As XmlNode = obFolderList.GetListItems(sSPFolder, Nothing, queryNode1, Nothing, "1", Nothing, folderNode.Attributes("WebId").Value)

					Dim sCurrentId As String = nodeList.ChildNodes(1).ChildNodes(1).Attributes("ows_ID").Value
					Dim sSoap As String = ""

					Dim iItem As Integer
					Dim oMetaData As MetaData

					' s11n update
					For iItem = 0 To oMetaDataList.Count - 1
						oMetaData = oMetaDataList.Item(iItem)

						If iItem = 0 Then
							If oMetaData.FieldName.ToUpper <> "ID" OrElse oOcrFieldMgr.IsNumeric(oMetaData.FieldValue, 100) = False Then
								Trace.WriteLine("Metadata has no ID field in the first row", "Error")
								Exit For
							Else
								sSoap = "<Method ID='" & oMetaData.FieldValue & "' Cmd='Update'><Field Name='ID'>" & sCurrentId & "</Field>"
							End If
						Else
							If oMetaData.FieldName.ToUpper <> "" AndAlso oMetaData.FieldValue <> "" Then
								sSoap = sSoap & "<Field Name='" & System.Security.SecurityElement.Escape(oMetaData.FieldName) & "'>" & System.Security.SecurityElement.Escape(oMetaData.FieldValue) & "</Field>"
							End If
						End If
					Next

					If sSoap <> "" Then
						sSoap = sSoap & "</Method>"

						Dim batch As New XmlDocument
						Dim batchEl As XmlElement = batch.CreateElement("Batch")

						'Added the sSoap to innerXML of Batch element ("An equivalent SOAP batch string is used here as an Inner XMl.")
						batchEl.InnerXml = sSoap

						'Update  item with its sharepoint web service ("For this, we are using obFolderList web service.")
						obFolderList.UpdateListItems(sSPFolder, batchEl)
					End If
				End If

				'return the copy status
				Return CInt(copyStatus)
			Catch ex As Exception
				Trace.WriteLine(ex.Message & ": Error")
				Return -1
			End Try
		End Function

		Public Function DownloadFile(ByVal sSPUrl As String, ByVal sSPSiteName As String, ByVal sSPFolder As String, ByVal sSPLogin As String, ByVal sSPPwd As String, ByVal sFilePath As String, ByRef sBatchName As String, ByVal sSourceFileType As String, ByVal strFileName As String, ByVal strTempPath As String) As Boolean
			Return DownloadFile(sSPUrl, sSPSiteName, sSPFolder, "", sSPLogin, sSPPwd, sFilePath, sBatchName, sSourceFileType, strFileName, strTempPath)
		End Function

		Public Function DownloadFile(ByVal sSPUrl As String, ByVal sSPSiteName As String, ByVal sSPFolder As String, ByVal sSPSubFolder As String, ByVal sSPLogin As String, ByVal sSPPwd As String, ByVal sFilePath As String, ByRef sBatchName As String, ByVal sSourceFileType As String, ByVal strFileName As String, ByVal strTempPath As String) As Boolean
			Dim bReturn As Boolean = True

			' Create the Service to Create and retrieve the Source doc
			Dim obCredentials As Net.ICredentials = New Net.NetworkCredential(sSPLogin, sSPPwd)
			Dim obFolderList As New Lists
			obFolderList.Url = sSPUrl & "/sites/" & sSPSiteName & "/_vti_bin/Lists.asmx"
			obFolderList.PreAuthenticate = True
			obFolderList.Credentials = obCredentials
			obFolderList.Proxy = Net.WebRequest.DefaultWebProxy

			'query the service witht he list web service and get the folder information
			Dim folderNode As XmlNode = obFolderList.GetList(sSPFolder)

			'get the folder title as the batch name
			Dim sTitle As String = folderNode.Attributes("Title").Value()
			sBatchName = sTitle

			'Get all xml items in a batch folder
			Dim rowFilter As New XmlDocument
			Dim queryNode As XmlNode
			queryNode = rowFilter.CreateNode(XmlNodeType.Element, "QueryOptions", "")
			queryNode.InnerXml = "<IncludeMandatoryColumns>TRUE</IncludeMandatoryColumns>" & _
						"<DateInUtc>TRUE</DateInUtc>" & _
						"<ViewAttributes Scope=""Recursive"" />"

			Try
				Dim sourceDoc As New Copy
				sourceDoc.Url = sSPUrl & "/sites/" & sSPSiteName & "/_vti_bin/Copy.asmx"
				sourceDoc.PreAuthenticate = True
				sourceDoc.Credentials = obCredentials

				sourceDoc.Proxy = Net.WebRequest.DefaultWebProxy

				Dim nodeList As XmlNode = obFolderList.GetListItems(sTitle, Nothing, Nothing, Nothing, Nothing, queryNode, Nothing)

				Dim nTable As New NameTable()
				Dim nspManager As New XmlNamespaceManager(nTable)
				nspManager.AddNamespace(String.Empty, "http://schemas.microsoft.com/sharepoint/soap/")
				nspManager.AddNamespace("rs", "urn:schemas-microsoft-com:rowset")
				nspManager.AddNamespace("z", "#RowsetSchema")


				For Each myNode As XmlNode In nodeList.SelectNodes("/rs:data/z:row", nspManager)
					Dim sFileRef As String

					Dim sFileName As String
					Dim sExtension As String
					Dim iPos As Integer

					sFileRef = myNode.Attributes("ows_FileRef").Value
					sFileRef = sFileRef.Split(New Char() {"#"c})(1)

					'Get only original file list
					If sSPSubFolder <> "" Then
						If sFileRef.LastIndexOf(sTitle & "/" & sSPSubFolder & "/BarcodeOnPage") <> -1 OrElse sFileRef.LastIndexOf(sTitle & "/" & sSPSubFolder & "/DalmerenBarcode") <> -1 OrElse sFileRef.LastIndexOf(sTitle & "/" & sSPSubFolder & "/BlankPage") <> -1 OrElse sFileRef.LastIndexOf(sTitle & "/" & sSPSubFolder & "/OneDocFile") <> -1 Then
						Else
							Continue For
						End If
					Else
						If sFileRef.LastIndexOf(sTitle & "/BarcodeOnPage") = -1 AndAlso sFileRef.LastIndexOf(sTitle & "/DalmerenBarcode") = -1 AndAlso sFileRef.LastIndexOf(sTitle & "/BlankPage") = -1 AndAlso sFileRef.LastIndexOf(sTitle & "/OneDocFile") = -1 Then
							Continue For
						End If
					End If

					' Get file name
					sFileName = myNode.Attributes("ows_LinkFilename").Value
					iPos = sFileName.LastIndexOf(".")
					If iPos = -1 Then Continue For

					sExtension = sFileName.Substring(iPos, sFileName.Length - iPos)

					'Check Image file Type
					If sExtension.IndexOf(".txt") <> -1 Then
						Dim sZipFileName As String

						sZipFileName = sFileName.Substring(0, iPos)
						sZipFileName = sZipFileName & ".zip"

						Dim bZipFound As Integer = 0
						Dim myZipNode As XmlNode

						For Each myZipNode In nodeList.SelectNodes("/rs:data/z:row", nspManager)
							Dim sFileRef2 As String

							sFileRef2 = myZipNode.Attributes("ows_FileRef").Value
							sFileRef2 = sFileRef2.Split(New Char() {"#"c})(1)

							If sFileRef2.IndexOf(sZipFileName) <> -1 Then
								bZipFound = 1
								sFileRef = sFileRef2
								Exit For
							End If
						Next

						If bZipFound <> 0 Then
                            If strFileName = "" OrElse sFileName.IndexOf(strFileName) <> -1 Then
                                If sSourceFileType.IndexOf(".pdf") <> -1 Then
                                    sSourceFileType = ".pdf"
                                End If

                                'if the source file is the extension we need
                                If sExtension.ToLower = sSourceFileType Then

                                    'create a file info object from the source file meta data
                                    Dim fieldInfo As New FieldInformation
                                    Dim fieldInfoArray As FieldInformation() = New FieldInformation() {fieldInfo}

                                    'get the file
                                    Dim fileBytes As Byte()
                                    sourceDoc.GetItem(sSPUrl & "/" & sFileRef, fieldInfoArray, fileBytes)

                                    Dim sOutPath As String = sFilePath
                                    Dim sOneDocRef As String = sTitle & "/OneDocFile"
                                    If sSPSubFolder <> "" Then sOneDocRef = sTitle & "/" & sSPSubFolder & "/OneDocFile"
                                    If sFileRef.LastIndexOf(sOneDocRef) <> -1 Then
                                        sOutPath = strTempPath
                                    End If

                                    'write to stream
                                    Dim fileStream As New FileStream(System.IO.Path.Combine(sOutPath, sZipFileName), FileMode.Create)
                                    fileStream.Write(fileBytes, 0, fileBytes.Length)

                                    'close the stream
                                    fileStream.Close()
                                    Wrapper.SharpZip.UnZipFile(sOutPath & "/" & sZipFileName, sOutPath) 'UnZip Jobticket and boc Files
                                    System.IO.File.Delete(sOutPath & "/" & sZipFileName)
                                End If
                            End If
						End If
					End If
				Next
			Catch objException As SoapException

				bReturn = False
				Dim sDetail As String = ""
				If objException.Detail IsNot Nothing Then sDetail = objException.Detail.InnerText
				Trace.WriteLine("Message:" & vbLf & objException.Message & _
					vbLf & "Detail:" & vbLf & sDetail & _
					vbLf & "StackTrace:" & vbLf & objException.StackTrace, "Error")

			Catch ex As Exception
				'write out the error text
				bReturn = False
				Trace.WriteLine("Message:" & vbLf & ex.Message & _
					vbLf & "StackTrace:" & vbLf & ex.StackTrace, "Error")
			End Try

			'return success
			Return bReturn
		End Function

		Public Function DownloadFile(ByVal sSPUrl As String, ByVal sSPSiteName As String, ByVal sSPFolder As String, ByVal sSPSubFolder As String, ByVal sSPLogin As String, ByVal sSPPwd As String, ByVal sFilePath As String, ByVal sFileName As String) As Boolean
			Dim bReturn As Boolean = True

			' Create the Service to Create and retrieve the Source doc
			Dim obCredentials As Net.ICredentials = New Net.NetworkCredential(sSPLogin, sSPPwd)
			Dim obFolderList As New Lists
			obFolderList.Url = sSPUrl & "/sites/" & sSPSiteName & "/_vti_bin/Lists.asmx"
			obFolderList.PreAuthenticate = True
			obFolderList.Credentials = obCredentials
			obFolderList.Proxy = Net.WebRequest.DefaultWebProxy

			'query the service witht he list web service and get the folder information
			Dim folderNode As XmlNode = obFolderList.GetList(sSPFolder)

			'get the folder title
			Dim sTitle As String = folderNode.Attributes("Title").Value()

			'Get all xml items in a batch folder
			Dim rowFilter As New XmlDocument
			Dim queryNode As XmlNode
			queryNode = rowFilter.CreateNode(XmlNodeType.Element, "QueryOptions", "")
			queryNode.InnerXml = "<IncludeMandatoryColumns>TRUE</IncludeMandatoryColumns>" & _
						"<DateInUtc>TRUE</DateInUtc>" & _
						"<ViewAttributes Scope=""Recursive"" />"

			Try
				Dim sourceDoc As New Copy
				sourceDoc.Url = sSPUrl & "/sites/" & sSPSiteName & "/_vti_bin/Copy.asmx"
				sourceDoc.PreAuthenticate = True
				sourceDoc.Credentials = obCredentials

				sourceDoc.Proxy = Net.WebRequest.DefaultWebProxy

				Dim nodeList As XmlNode = obFolderList.GetListItems(sTitle, Nothing, Nothing, Nothing, Nothing, queryNode, Nothing)

				Dim nTable As New NameTable()
				Dim nspManager As New XmlNamespaceManager(nTable)
				nspManager.AddNamespace(String.Empty, "http://schemas.microsoft.com/sharepoint/soap/")
				nspManager.AddNamespace("rs", "urn:schemas-microsoft-com:rowset")
				nspManager.AddNamespace("z", "#RowsetSchema")

				For Each myNode As XmlNode In nodeList.SelectNodes("/rs:data/z:row", nspManager)
					Dim sFileRef As String

					Dim sName As String

					sFileRef = myNode.Attributes("ows_FileRef").Value
					sFileRef = sFileRef.Split(New Char() {"#"c})(1)

					sName = myNode.Attributes("ows_LinkFilename").Value

                    If sName.ToLower = sFileName.ToLower Then
                        'create a file info object from the source file meta data
                        Dim fieldInfo As New FieldInformation
                        Dim fieldInfoArray As FieldInformation() = New FieldInformation() {fieldInfo}

                        'get the file
                        Dim fileBytes As Byte()
                        sourceDoc.GetItem(sSPUrl & "/" & sFileRef, fieldInfoArray, fileBytes)

                        'write to stream
                        Dim fileStream As New FileStream(System.IO.Path.Combine(sFilePath, sFileName), FileMode.Create)
                        fileStream.Write(fileBytes, 0, fileBytes.Length)

                        'close the stream
                        fileStream.Close()
                    End If
                Next
			Catch objException As SoapException

				bReturn = False
				Dim sDetail As String = ""
				If objException.Detail IsNot Nothing Then sDetail = objException.Detail.InnerText
				Trace.WriteLine("Message:" & vbLf & objException.Message & _
					vbLf & "Detail:" & vbLf & sDetail & _
					vbLf & "StackTrace:" & vbLf & objException.StackTrace, "Error")

			Catch ex As Exception
				'write out the error text
				bReturn = False
				Trace.WriteLine("Message:" & vbLf & ex.Message & _
					vbLf & "StackTrace:" & vbLf & ex.StackTrace, "Error")
			End Try

			'return success
			Return bReturn
		End Function

	End Class

End Namespace
