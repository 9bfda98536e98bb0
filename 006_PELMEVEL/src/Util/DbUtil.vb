' Partial class extending OcrUtil that clears OCR temp files belonging to one image, reads typed
' values from DataRow fields with DBNull mapped to defaults, and hands number-stripping to
' OcrFieldMgr. The DataRow helpers are independent of each other, while DeleteFilesInFolder
' depends on the shared temp path in OcrWrapperGlobals being set before it is called.
Imports System.IO
Imports System.Data

Imports System.Web
Namespace Util

    Partial Public Class DbUtil
        Inherits OcrUtil

        ''' <summary>
        ''' clean out the ***FilePath/OcrTemp folder
        ''' </summary>
        ''' <param name="sImageFile"></param>
        Friend Sub DeleteFilesInFolder(ByVal sImageFile As String)
            ' With no temp path configured the method does nothing, so no folder is created or
            ' scanned.
            If Wrapper.OcrWrapperGlobals.g_strOcrTempPath = "" Then
                Return
            End If
            ' The folder is created first so Directory.GetFiles below does not fail on a missing
            ' directory.
            If Not Directory.Exists(Wrapper.OcrWrapperGlobals.g_strOcrTempPath) Then
                Directory.CreateDirectory(Wrapper.OcrWrapperGlobals.g_strOcrTempPath)
            End If
            Dim strFodler As String = Wrapper.OcrWrapperGlobals.g_strOcrTempPath & "/"
            Dim entries As String() = Directory.GetFiles(strFodler, "*")
            'Delete Files
            For Each strFilePath As String In entries
                Try
                    ' Matches the base name anywhere in the file name, case-sensitively, so one
                    ' image removes every file carrying its name. If sImageFile has no base name,
                    ' nothing is deleted. A file
                    ' that cannot be deleted is skipped and the loop goes on.
                    If Path.GetFileNameWithoutExtension(sImageFile) <> "" AndAlso Path.GetFileName(strFilePath).IndexOf(Path.GetFileNameWithoutExtension(sImageFile)) <> -1 Then
                        File.Delete(strFilePath)
                    End If
                Catch
                End Try
            Next
        End Sub

#Region "DataRow Helper Fuctions"
        Public Function GetRowValue_String(ByVal dr As DataRow, ByVal fieldName As String) As String
            ' Only this helper catches exceptions: an unknown field name or other failure is
            ' written to the trace and gives "". The other helpers let such exceptions reach the
            ' caller.
            Try
                If Convert.IsDBNull(dr(fieldName)) Then
                    Return ""
                Else
                    Return dr(fieldName).ToString()
                End If
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.Message)
                Return ""
            End Try
        End Function

        Public Function GetRowValue_Decimal(ByVal dr As DataRow, ByVal fieldName As String) As Decimal
            If Convert.IsDBNull(dr(fieldName)) Then
                Return 0D
            Else
                ' The value goes through its string form, so parsing follows the current culture's
                ' decimal separator; DBNull gives 0.
                Return Convert.ToDecimal(dr(fieldName).ToString())
            End If
        End Function

        Public Function GetRowValue_Date(ByVal dr As DataRow, ByVal fieldName As String) As DateTime
            If Convert.IsDBNull(dr(fieldName)) Then
                ' A DBNull field returns the default DateTime, which is DateTime.MinValue, so
                ' callers cannot tell it from a stored minimum date.
                Dim dt As DateTime
                Return dt
            Else
                Return Convert.ToDateTime(dr(fieldName))
            End If
        End Function

        Public Function GetRowValue_Int32(ByVal dr As DataRow, ByVal fieldName As String) As Integer
            If Convert.IsDBNull(dr(fieldName)) Then
                Return 0
            Else
                ' Convert.ToInt32 rounds fractional numeric values to the nearest even integer,
                ' for example 2.5 gives 2 and 3.5 gives 4.
                Return Convert.ToInt32(dr(fieldName))
            End If
        End Function

        Public Function GetRowValue_Int64(ByVal dr As DataRow, ByVal fieldName As String) As Int64
            If Convert.IsDBNull(dr(fieldName)) Then
                Return 0
            Else
                Return Convert.ToInt64(dr(fieldName))
            End If
        End Function

        Public Function GetRowValue_Bit(ByVal dr As DataRow, ByVal fieldName As String) As Boolean
            ' Unlike the other helpers there is no DBNull check here, so the raw value, DBNull
            ' included, is passed on to GetValueBoolean.
            Dim value As Object = dr(fieldName)
            Return GetValueBoolean(value)
        End Function
#End Region
#Region "Helpers"

        ''' <summary>
        ''' Make a duplicate copy of a rectangle
        ''' </summary>
        ''' <param name="rc"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function MakeRectangle(ByVal rc As Rectangle) As Rectangle
            ' The result is built field by field from X, Y, Width and Height of the given
            ' rectangle.
            Dim rcRet As New Rectangle()
            rcRet.X = rc.X
            rcRet.Y = rc.Y
            rcRet.Width = rc.Width
            rcRet.Height = rc.Height
            Return rcRet
        End Function

        Public Function StripVatNumber(ByVal sVal As String) As String
            ' Each call creates a new OcrFieldMgr and passes Nothing as the first argument, so
            ' only sVal drives the result.
            Dim fieldMgr As New PELMEVEL.Lib.OcrFieldMgr()
            Return fieldMgr.StripVatNumber(Nothing, sVal)
        End Function

        ''' <summary>
        ''' Strip all chars for this number, except " 0123456789"
        ''' </summary>
        ''' <param name="sVal"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function StripAccountNumber(ByVal sVal As String) As String
            Dim fieldMgr As New PELMEVEL.Lib.OcrFieldMgr()
            Return fieldMgr.StripAccountNumber(Nothing, sVal)
        End Function

        Public Function StripPhoneNumber(ByVal sVal As String) As String
            Dim fieldMgr As New PELMEVEL.Lib.OcrFieldMgr()
            Return fieldMgr.StripPhoneNumber(Nothing, sVal)
        End Function
#End Region

    End Class
End Namespace
