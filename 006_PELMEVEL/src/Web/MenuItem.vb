' Models a menu as a tree in which each MenuItem is itself a collection of child items. A tree is
' built from XML by reading the title, id, token and url attributes and recursing into child
' elements. Another constructor copies a tree while keeping only the children whose token the
' SecuritySession holds, and an optional session id is passed to each check. Find and Authorize
' search the tree depth-first by id. Menu is the root type that exposes these constructors
' publicly.
Imports System.Xml
Imports System.Collections
Imports PELMEVEL.Web.Security

Namespace Web

    <Serializable()> _
    Public Class MenuItem
        Inherits CollectionBase

        ''' <summary>
        ''' These fields are ReadOnly and are assigned only in the constructors, so an item's
        ''' identity cannot change after it is built.
        ''' </summary>
        Public ReadOnly Title, Id, Url, Token As String

        Friend Sub New()
            Title = ""
            Id = ""
            Token = ""
            Url = ""
        End Sub

        Public Sub New(ByVal title As String, ByVal id As String, ByVal url As String, ByVal token As String)
            Me.Title = title
            Me.Id = id
            Me.Url = url
            Me.Token = token
        End Sub

        Protected Sub New(ByVal definition As XmlNode)
            ' A missing attribute becomes an empty string rather than Nothing, so the later
            ' comparisons on Id and Token never see Nothing from XML.
            Title = If(definition.Attributes("title") IsNot Nothing, definition.Attributes("title").Value, "")
            Id = If(definition.Attributes("id") IsNot Nothing, definition.Attributes("id").Value, "")
            Token = If(definition.Attributes("token") IsNot Nothing, definition.Attributes("token").Value, "")
            Url = If(definition.Attributes("url") IsNot Nothing, definition.Attributes("url").Value, "")

            ' Only element children become menu items, so text and comment nodes inside the
            ' definition are skipped. Each element is read recursively.
            For Each node As XmlNode In definition
                If node.NodeType = XmlNodeType.Element Then
                    List.Add(New MenuItem(node))
                End If
            Next
        End Sub

        Protected Sub New(ByVal original As MenuItem, ByVal security As SecuritySession)
            Title = original.Title
            Id = original.Id
            Token = original.Token
            Url = original.Url

            ' The node being copied is not checked itself; each child is tested for its token. A
            ' child that fails the test is dropped together with its whole subtree.
            For Each item As MenuItem In original
                If security.HasToken(item.Token) Then
                    List.Add(New MenuItem(item, security))
                End If
            Next
        End Sub

        Protected Sub New(ByVal original As MenuItem, ByVal security As SecuritySession, ByVal sessionID As String)
            Title = original.Title
            Id = original.Id
            Token = original.Token
            Url = original.Url

            For Each item As MenuItem In original
                ' This works like the two-argument copy, but it passes sessionID to HasToken and
                ' on to each recursive copy.
                If security.HasToken(sessionID, item.Token) Then
                    List.Add(New MenuItem(item, security, sessionID))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns the item that was passed in, so callers can add an item and keep using it in one
        ''' expression.
        ''' </summary>
        Public Function Add(ByVal item As MenuItem) As MenuItem
            List.Add(item)
            Return item
        End Function

        Public Function Find(ByVal id As String) As MenuItem
            ' The item itself is checked before its children, which are searched in order and
            ' depth-first. Example: with root children A and B, an id that is present under both
            ' returns the match found under A.
            If Me.Id = id Then Return Me

            Dim child As MenuItem
            For Each child In Me
                Dim found As MenuItem = child.Find(id)
                If found IsNot Nothing Then Return found
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' When the id is found, RequireToken is called for the matching item and then for each
        ''' ancestor on the way back up. Example: for the path root, A, B and the id of B, tokens
        ''' are required for B, then A, then root.
        ''' </summary>
        Public Function Authorize(ByVal id As String, ByVal security As SecuritySession) As Boolean
            If Me.Id = id Then
                security.RequireToken(Me.Token)
                Return True
            End If

            For Each child As MenuItem In Me
                If child.Authorize(id, security) Then
                    security.RequireToken(Me.Token)
                    Return True
                End If
            Next

            Return False
        End Function

        Public Function Authorize(ByVal id As String, ByVal security As SecuritySession, ByVal sessionID As String) As Boolean
            If Me.Id = id Then
                security.RequireToken(sessionID, Me.Token)
                Return True
            End If

            For Each child As MenuItem In Me
                If child.Authorize(id, security, sessionID) Then
                    security.RequireToken(sessionID, Me.Token)
                    Return True
                End If
            Next

            Return False
        End Function

        Public Function Insert(ByVal index As Integer, ByVal item As MenuItem) As MenuItem
            List.Insert(index, item)
            Return item
        End Function

        ''' <summary>
        ''' CollectionBase calls this before each insert or set, so only MenuItem objects can enter
        ''' the list. Anything else raises ArgumentException.
        ''' </summary>
        Protected Overloads Overrides Sub OnValidate(ByVal value As Object)
            MyBase.OnValidate(value)

            If Not TypeOf value Is MenuItem Then
                Throw New ArgumentException("Only MenuItem objects are valid in a Menu.")
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Exposes MenuItem's protected constructors publicly, so a whole menu is built from a
    ''' configuration node or copied with filtering from another Menu.
    ''' </summary>
    Public Class Menu
        Inherits MenuItem

        Friend Sub New()

        End Sub

        Public Sub New(ByVal configurationNode As XmlNode)
            MyBase.New(configurationNode)
        End Sub

        Public Sub New(ByVal original As Menu, ByVal security As SecuritySession)
            MyBase.New(original, security)
        End Sub

        Public Sub New(ByVal original As Menu, ByVal security As SecuritySession, ByVal sessionID As String)
            MyBase.New(original, security, sessionID)
        End Sub

    End Class

End Namespace
