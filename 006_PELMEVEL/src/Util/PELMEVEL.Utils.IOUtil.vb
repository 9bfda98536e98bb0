Imports System
Imports System.IO

Namespace Util
	''' <summary>
	''' Utility class to encode/decode files from and to Base64 format
	''' </summary>
	Public Class IOUtil

		''' <summary>
		''' Encodes a file to a base64 string
		''' </summary>
		''' <param name="filePath">Full path to the file to be encoded</param>
		''' <returns>Base64 string</returns>
		Public Shared Overloads Function EncodeToBase64(ByVal filePath As String) As String

			' A missing file and any error both return String.Empty, as does an empty file.
			Try
				If File.Exists(filePath) Then
					Using fs As FileStream = New FileStream(filePath, FileMode.Open, FileAccess.Read)
					' Files larger than Int32.MaxValue bytes make CInt throw, and the catch turns
					' that into String.Empty.
					Dim filebuf(CInt(fs.Length) - 1) As Byte
					fs.Read(filebuf, 0, CInt(fs.Length))
					fs.Close()
					' InsertLineBreaks puts a line break after every 76 output characters.
					Return Convert.ToBase64String(filebuf, Base64FormattingOptions.InsertLineBreaks)
					End Using
				End If
			Catch
			End Try

			Return String.Empty

		End Function

		''' <summary>
		''' Decodes a base64 string to a file
		''' </summary>
		''' <param name="base64String">Base64 encoded string</param>
		''' <param name="outputPath">Path to the output file. Must not exist already</param>
		''' <returns>TRUE if success, FALSE if failure</returns>
		Public Shared Function DecodeFromBase64(ByVal base64String As String, ByVal outputPath As String) As Boolean

			' Returns True without writing anything when outputPath is null or empty. Returns
			' False on invalid Base64 input or when the file already exists, because of CreateNew.
			Try
				If Not String.IsNullOrEmpty(outputPath) Then

					Dim binaryData As Byte() = Convert.FromBase64String(base64String)

					'Extract the original binary data
					Using fileForWriting As New FileStream(outputPath, FileMode.CreateNew, FileAccess.Write, FileShare.None)

					'... and save them as a file
					fileForWriting.Write(binaryData, 0, binaryData.Length)
					fileForWriting.Close()
					End Using
				End If
			Catch
				Return False
			End Try

			Return True
		End Function
	End Class
End Namespace
