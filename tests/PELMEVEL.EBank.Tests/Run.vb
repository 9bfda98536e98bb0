Imports System.IO
Imports PELMEVEL.Engine.eBank
Imports PELMEVEL.InvoiceLib

' The engine keeps its name-value search results in shared state, as a single-threaded host does: one test at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs 006's eBank.Manager the way the Host verb ebank does.</summary>
Friend Module Run
    Friend Function Sample(ByVal name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "samples", name)
    End Function

    Friend Function NewOutput() As String
        Return Path.Combine(Path.GetTempPath(), "ebank-" & Guid.NewGuid.ToString & ".mt940")
    End Function

    ''' <summary>Search formats of 9 and 10 digit bank account numbers, in the engine's TSearchFormat layout.</summary>
    Friend Function AccountFormats() As DataTable
        Dim t As New DataTable("TSearchFormat")
        For Each c In {"Sort", "Language", "FieldName", "Format"}
            t.Columns.Add(c)
        Next
        t.Columns.Add("Type", GetType(Integer))
        t.Columns.Add("Length", GetType(Integer))
        t.Columns.Add("IsNumeric", GetType(Boolean))
        t.Columns.Add("Words", GetType(Integer))
        For Each f In {"0000000000", "000000000"}
            t.Rows.Add("", "All", PELMEVEL.Wrapper.OcrWrapperGlobals.BankFields_GROUP, f, 0, f.Length, True, 1)
        Next
        Return t
    End Function

    Friend Function NewManager() As Manager
        Dim m As New Manager("")
        AddHandler m.OcrLibSearch, Sub(s As Object, e As OcrLibSearchEventArgs) e.SearchFormatDS = AccountFormats()
        Return m
    End Function

    ''' <summary>Conversion only (Manager.CreateFile); returns the output text, or Nothing when no processor started.</summary>
    Friend Function Convert(ByVal bank As String, ByVal format As String, ByVal sample As String) As String
        Dim output = NewOutput()
        If Not NewManager().CreateFile(bank, format, Run.Sample(sample), "", output) Then Return Nothing
        Return If(File.Exists(output), File.ReadAllText(output), "")
    End Function
End Module
