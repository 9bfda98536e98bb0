' The contracts of the bound WinForms classes: binding managers, edit forms, and the wizard step base.
Namespace Windows.Forms

    Public Delegate Sub ErrorOccuredHandler(ByVal sender As Object, ByVal e As Exception)

    ''' <summary>Binds one property of a business object to a control and reports errors through ErrorOccured.</summary>
    Public Interface IBindingManager
        Event ErrorOccured As ErrorOccuredHandler
        ReadOnly Property BO() As PELMEVEL.BLL.BOBase
        ReadOnly Property PropertyName() As String
        ReadOnly Property Control() As Control
    End Interface

    ''' <summary>A dialog that edits a business object, optionally with a child collection linked by a foreign key.</summary>
    Public Interface IEditForm
        Function ShowBO(ByVal bo As BLL.BOBase) As Boolean
        Function ShowBO(ByVal bo As BLL.BOBase, ByVal child As BLL.BOCollection, ByVal fk As String) As Boolean
        Property BoundObject() As BLL.BOBase
    End Interface

    ''' <summary>Base of a wizard step.</summary>
    Public Class BaseStep
        Inherits UserControl
    End Class

End Namespace
