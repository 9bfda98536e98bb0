' Lets a property grid edit a flags enum through a drop-down list of check boxes, one per enum
' name. GetEditStyle asks for drop-down editing, and EditValue builds the list from the current
' value, shows it, then combines the checked names back into an enum value.
Imports System
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms

Namespace Windows.Forms
    Public Class FlaggedEnumEditor
        Inherits UITypeEditor


        Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

            If (context Is Nothing OrElse context.Instance Is Nothing OrElse context.PropertyDescriptor Is Nothing OrElse (Not context.PropertyDescriptor.PropertyType.IsEnum)) Then
                Return value
            End If

            If (provider IsNot Nothing) Then
                Dim lbox As New CheckedListBox
                lbox.CheckOnClick = True

                Dim service As System.Windows.Forms.Design.IWindowsFormsEditorService
                service = CType(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows.Forms.Design.IWindowsFormsEditorService)

                Dim targetEnum As Type = context.PropertyDescriptor.PropertyType

                For Each name As String In [Enum].GetNames(targetEnum)
                    ' A name is checked when its bits overlap the current value, so a zero-valued
                    ' name is never checked and a combined name shows checked if any one of its
                    ' bits is set. With A=1, B=2, C=4 and value 5, A and C start checked.
                    Dim isChecked As Boolean = ((DirectCast(value, Integer) And DirectCast([Enum].Parse(targetEnum, name), Integer)) <> 0)
                    lbox.Items.Add(name, isChecked)
                Next name

                ' DropDownControl blocks until the drop-down closes, so the checked items read
                ' next are the user's final choice.
                service.DropDownControl(lbox)

                Dim result As Integer = 0
                For Each name As String In lbox.CheckedItems
                    result = result Or DirectCast([Enum].Parse(targetEnum, name), Integer)
                Next name

                ' The ORed bits are turned back into the property's enum type; checking A, B and C
                ' from the example gives 7.
                Return [Enum].ToObject(targetEnum, result)
            End If

            Return value

        End Function

        Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle

            If (context IsNot Nothing AndAlso context.Instance IsNot Nothing) Then
                Return UITypeEditorEditStyle.DropDown
            End If

            Return MyBase.GetEditStyle(context)

        End Function


    End Class
End Namespace
