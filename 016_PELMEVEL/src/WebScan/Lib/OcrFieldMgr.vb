' Keeps template field tables in shared state and provides text checks for OCR values.
' LoadTemplateField fills the shared field and table-column tables, either from caller tables or
' from TTemplateField.xml in the DB folder under the startup path. The read-only properties return
' those same tables, so they return Nothing until a load succeeds. IsNumeric scores how much of a
' cleaned string is digits against a percentage threshold, and IsCurrency builds on it by also
' requiring a decimal separator third from the end.
Option Strict On

Imports System
Imports System.Windows.Forms
Imports System.IO
Imports System.Data
Imports PELMEVEL.WebUI.InvEngine.DB


Namespace WebScan.Lib
    Public NotInheritable Class OcrFieldMgr
        Public Shared ReadOnly Property DocumentLanguageDS() As DataTable
            Get
                Return m_DocumentLanguageDS
            End Get
        End Property
        Public Shared ReadOnly Property TemplateTableColumnDS() As DataTable
            Get
                Return m_TemplateTableColumnDS
            End Get
        End Property
        Public Shared ReadOnly Property TemplateFieldDS() As DataTable
            Get
                Return m_TemplateFieldDS
            End Get
        End Property

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Returns False only when no usable tables are supplied and the XML file is absent. Both
        ''' tables must be non-Nothing to be used; if either is Nothing, both are reloaded from the
        ''' file. Supplied tables are stored as given, so later caller changes show through the
        ''' properties, while file data is copied out of the loaded set.
        ''' </summary>
        Public Shared Function LoadTemplateField(ByVal obInvoiceFieldDS As DataTable, ByVal obInvoiceTableColumnDS As DataTable) As Boolean
            Dim stInvoiceFieldsFilePath As String = Path.Combine(Application.StartupPath, "DB", "TTemplateField.xml")
            Dim obInvoiceFieldsDB As New TTemplateFields()

            If Not obInvoiceFieldDS Is Nothing _
            AndAlso Not obInvoiceTableColumnDS Is Nothing Then
                OcrFieldMgr.m_TemplateFieldDS = obInvoiceFieldDS
                OcrFieldMgr.m_TemplateTableColumnDS = obInvoiceTableColumnDS
            Else
                If Not File.Exists(stInvoiceFieldsFilePath) Then Return False

                obInvoiceFieldsDB.ReadXml(stInvoiceFieldsFilePath)

                ' The file's first table becomes the field table and its second the table-column
                ' table, so the file must hold at least two tables.
                OcrFieldMgr.m_TemplateFieldDS = obInvoiceFieldsDB.Tables(0).Copy()
                OcrFieldMgr.m_TemplateTableColumnDS = obInvoiceFieldsDB.Tables(1).Copy()

            End If
            Return True
        End Function
        ''' <summary>
        ''' Strips currency words, the euro sign, spaces, apostrophes, separators and percent signs,
        ''' and maps letter O to zero. It then returns whether the share of digits, plus a leading
        ''' minus, reaches _perc percent, rounded to two places. "12,50 EUR" cleans to "1250", so 4
        ''' of 4 count and the score is 100. "A12" scores 2 of 3, 66.67, and fails a threshold of
        ''' 70. Text left empty gives False, and _valnbr must not be Nothing.
        ''' </summary>
        Public Shared Function IsNumeric(ByVal _valnbr As String, ByVal _perc As Integer) As Boolean
            Dim procNbr As Decimal
            Dim count As Integer = 0
            Dim i As Integer
            ' Longer tokens go first so that "EURO" is removed whole; removing "EU" first would
            ' leave "RO", which later becomes "R0".
            _valnbr = _valnbr.Replace("EURO", "")
            _valnbr = _valnbr.Replace("ELIR", "")
            _valnbr = _valnbr.Replace("EUR", "")
            _valnbr = _valnbr.Replace("USD", "")
            _valnbr = _valnbr.Replace("EU", "")
            _valnbr = _valnbr.Replace("€", "")
            _valnbr = _valnbr.Replace("~,", "xx")
            _valnbr = _valnbr.Replace("~.", "xx")
            _valnbr = _valnbr.Replace(" ", "")
            _valnbr = _valnbr.Replace("'", "")
            _valnbr = _valnbr.Replace(",", "")
            _valnbr = _valnbr.Replace(".", "")
            _valnbr = _valnbr.Replace("%", "")
            _valnbr = _valnbr.Replace("O", "0")
            _valnbr = _valnbr.Trim()
            If _valnbr.Length = 0 Then Return False
            For i = 0 To _valnbr.Length - 1
                If _valnbr.Chars(i) = "-"c AndAlso i = 0 Then
                    count = count + 1
                ElseIf Char.IsDigit(_valnbr.Chars(i)) OrElse _valnbr.Chars(i) = "."c OrElse _valnbr.Chars(i) = ","c Then
                    count = count + 1
                End If
            Next
            procNbr = Decimal.Round(Convert.ToDecimal(count) / Convert.ToDecimal(_valnbr.Length) * 100, 2)

            If procNbr >= _perc Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Rejects any text with a percent sign, then requires IsNumeric to pass at _perc. It
        ''' strips currency tokens and spaces but keeps separators, and needs at least four
        ''' characters with a dot or comma third from the end. "12,50 EUR" becomes "12,50", whose
        ''' third-last character is a comma, so it passes; "1250" fails on "2".
        ''' </summary>
        Public Shared Function IsCurrency(ByVal _valnbr As String, ByVal _perc As Integer) As Boolean
            If _valnbr.IndexOf("%") <> -1 Then Return False
            If IsNumeric(_valnbr, _perc) = False Then
                Return False
            End If
            _valnbr = _valnbr.Replace("EURO", "")
            _valnbr = _valnbr.Replace("ELIR", "")
            _valnbr = _valnbr.Replace("EUR", "")
            _valnbr = _valnbr.Replace("USD", "")
            _valnbr = _valnbr.Replace("EU", "")
            _valnbr = _valnbr.Replace("€", "")
            _valnbr = _valnbr.Replace(" ", "")
            If _valnbr.Length < 4 Then Return False
            If _valnbr.Chars(_valnbr.Length - 3) <> "."c AndAlso _valnbr.Chars(_valnbr.Length - 3) <> ","c Then
                Return False
            End If
            Return True
        End Function
        Private Shared m_TemplateFieldDS As DataTable

        Private Shared m_TemplateTableColumnDS As DataTable

        Private Shared m_DocumentLanguageDS As DataTable


    End Class
End Namespace
