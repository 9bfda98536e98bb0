Namespace Common
    ''' <summary>
    ''' Shared names: XML elements of the site configuration file, messages, CSS classes and the
    ''' type names compared against DataColumn.DataType.
    ''' </summary>
    Public NotInheritable Class Constants

        ''' <summary>
        ''' Each value is a full CLR type name, the text GetType(Long).FullName gives for
        ''' TYPE_INT64, so it matches DataType.FullName or DataType.ToString() of a column; a short
        ''' name such as "Int64" or a VB name such as "Long" does not match.
        ''' </summary>
        Public Const TYPE_INT64 As String = "System.Int64"
        Public Const TYPE_UINT64 As String = "System.UInt64"
        Public Const TYPE_INT32 As String = "System.Int32"
        Public Const TYPE_UINT32 As String = "System.UInt32"
        Public Const TYPE_INT16 As String = "System.Int16"
        Public Const TYPE_UINT16 As String = "System.UInt16"
        Public Const TYPE_BOOLEAN As String = "System.Boolean"
        Public Const TYPE_GUID As String = "System.Guid"

        ''' <summary>
        ''' Element.Site.Name holds the same text "name" as Element.Name, so the two cannot be told
        ''' apart by value, only by which constant the code reads.
        ''' </summary>
        Public NotInheritable Class XML
            Public NotInheritable Class Element
                Public Const Menu As String = "menu"
                Public Const Sites As String = "sites"
                Public Const Name As String = "name"
                Public Const Version As String = "version"
                Public Const Editor As String = "editor"
                Public Const Owner As String = "owner"
                Public NotInheritable Class Site
                    Public Const Name As String = "name"
                    Public Const Redir As String = "redir"
                End Class
            End Class
            Public NotInheritable Class Attribute
                Public Const Href As String = "href"
            End Class
        End Class

        ''' <summary>
        ''' ExceptionViewer ends in a colon and a blank, so appending a text gives, for example,
        ''' "ExceptionViewer: failed" with no separator to add.
        ''' </summary>
        Public NotInheritable Class Msg
            Public Const PELMEVELConfigException_LoadFailure As String = "The configuration file could not be loaded."
            Public Const PELMEVELConfigException_NoName As String = "A site has no name attribute."
            Public Const PELMEVELConfigException_NoRedir As String = "A site has no redir attribute."
            Public Const ExceptionViewer As String = "ExceptionViewer: "
        End Class

        ''' <summary>
        ''' Each CSS class name sits in a Value constant because the class at that level already
        ''' holds the deeper names; Css.ExceptionViewer.Table.TableCell01.Value, for instance,
        ''' yields "ExceptionViewerTableCell01".
        ''' </summary>
        Public NotInheritable Class Css
            Public NotInheritable Class ExceptionViewer
                Public NotInheritable Class Table
                    Public Const Value As String = "ExceptionViewerTable"
                    Public NotInheritable Class TableCell01
                        Public Const Value As String = "ExceptionViewerTableCell01"
                    End Class
                    Public NotInheritable Class TableCell02
                        Public Const Value As String = "ExceptionViewerTableCell02"
                    End Class
                End Class
            End Class
        End Class

    End Class
End Namespace
