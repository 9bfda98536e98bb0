Imports System.Resources
Imports System.Reflection

Namespace Windows.Forms.UserControls

    ''' <summary>
    ''' Little class to provide easy access to the <see cref="Resources/ErrorStrings.resx"/> resource.
    ''' </summary>
    Friend Class ErrorManager
        ''' <summary>
        ''' There is one ResourceManager per process, created in the shared constructor.
        ''' </summary>
        Private Shared __rm As ResourceManager

        Shared Sub New()
            'new ResourceManager object for our ErrorStrings resource.
            Dim s As Assembly = Assembly.GetAssembly(GetType(ErrorManager))
            ' The base name must match the namespace and folder of the embedded ErrorStrings
            ' resource.
            __rm = New ResourceManager("PELMEVEL.Windows.Forms.UserControls.Resources.ErrorStrings", s)
        End Sub

        ''' <summary>
        ''' Gets the error string with the given ID.
        ''' </summary>
        ''' <param name="id">The ID of the error string.</param>
        Public Shared Function GetErrorString(ByVal id As String) As String
            ' This uses the current UI culture and returns Nothing for an unknown id.
            Return __rm.GetString(id)
        End Function

        ''' <summary>
        ''' Gets the formatted error string with the given ID and format arguments.
        ''' </summary>
        ''' <param name="id">The ID of the error string.</param>
        ''' <param name="args">The format arguments.</param>
        Public Shared Function GetErrorString(ByVal id As String, ByVal ParamArray args() As Object) As String
            Dim errorString As String = GetErrorString(id)
            ' An unknown id gives a Nothing format and String.Format throws. A placeholder beyond
            ' the number of args also throws.
            Return String.Format(errorString, args)
        End Function

    End Class

End Namespace
