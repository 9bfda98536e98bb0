Imports PELMEVEL.BLL
Imports PELMEVEL.Windows.Forms.UserControls
Imports System.Resources
Imports System.Data.SqlClient

Namespace Windows.Forms

    ''' <summary>
    ''' Class extending the form class and implements the IEditForm interface to create master/detail bound forms.
    ''' </summary>
    Partial Public Class MasterDetailForm
        Inherits Form
        Implements IEditForm

        Private _boundObject As BOBase
        Private _boundForm As BoundForm
        Private _col As BOCollection
        Private _fk As String
        Private _saved As Boolean
        ' default constructor
        Public Sub New()
            InitializeComponent()
        End Sub

        ' <summary>
        ' Sets the title of the form, binds the controls and shows the form.
        ' </summary>
        ' <param name="bo">The <see cref="BOBase"/> to bind to the form.</param>
        ' <returns>A value indicating if the form has been saved.</returns>
        ' <remarks>This method sets the <seealso cref="Saved"/> property.</remarks>
        Public Function ShowBO(ByVal bo As BOBase) As Boolean Implements IEditForm.ShowBO
            ' The title says "bewerken" (edit) for a record that already exists and "toevoegen"
            ' (add) for a new one.
            If bo.Existing Then
                Text = bo.MetaObject.LogicalName & " bewerken"
            Else
                Text = bo.MetaObject.LogicalName & " toevoegen"
            End If

            BoundObject = bo
            ' CreateControls adds the field controls to this form. It makes the form taller by 175
            ' when the form's Name is "MasterDetailForm", so the grid has room.
            _boundForm = BoundForm.CreateControls(bo, Me)

            ' ShowDialog blocks until the form closes, so Saved is read only after OK or Cancel.
            ShowDialog()

            Return Saved
        End Function

        ' <summary>
        ' Sets the title of the form, binds the controls and shows the form.
        ' </summary>
        ' <param name="col">The <see cref="BOCollection"/> to bind to a detail gridEX on the form.</param>
        ' <param name="bo">The <see cref="BOBase"/> to bind to the form.</param>
        ' <param name="fk">The foreign key which indicates the relation between the master object and the detail collection</param>
        ' <returns>A value indicating if the form has been saved.</returns>
        ' <remarks>This method set the <seealso cref="Saved"/> property.</remarks>
        Public Overridable Function ShowBO(ByVal bo As BOBase, ByVal child As BLL.BOCollection, ByVal fk As String) As Boolean Implements IEditForm.ShowBO
            _col = child
            _fk = fk
            gridEXDetail.DataSource = _col
            ' RetrieveStructure builds the columns from the collection, so it must run before the
            ' loop below hides any of them.
            gridEXDetail.RetrieveStructure()
            Dim i As Integer
            For i = 0 To gridEXDetail.Tables(0).Columns.Count - 1
                ' Each grid column's DataMember is looked up as a key in the child MetaFields.
                If _col.GetMetaObject.MetaFields.Item(gridEXDetail.Tables(0).Columns(i).DataMember).PrimaryKey Then
                    gridEXDetail.Tables(0).Columns(i).Visible = False
                End If
            Next
            gridEXDetail.Tables(0).Columns(fk).Visible = False
            ' New child rows get -1 as a foreign key. The real parent Id is written when the form
            ' is saved.
            gridEXDetail.Tables(0).Columns(fk).DefaultValue = -1


            ' This continues with the single-object overload, which sets the title and shows the
            ' dialog.
            Return ShowBO(bo)
        End Function

        ' <summary>
        ' Saves the BusinessObject and child collection to the database and set the <see cref="Saved"/> property.  
        ' </summary>
        ' <param name="sender">Sender reference.</param>
        ' <param name="e">Event arguments.</param>
        ' <remarks>Overridable method to provide alternative saving functionality</remarks>
        Protected Overridable Sub buttonOK_Click(ByVal sender As Object, ByVal e As EventArgs)
            Try
                ' The master is saved first so that its Id is available to the children.
                BoundObject.Save()
                If _col IsNot Nothing Then
                'save child objects
                For Each bo As BOBase In _col
                    ' This overwrites the foreign key of every child, not only the new ones.
                    bo.Item(_fk) = BoundObject.Id
                    bo.Save()
                Next
                'delete objects that are removed from child collection
                For Each bo As BOBase In _col.RemovedItems
                    ' Removed children are deleted only after the master and the remaining
                    ' children have been saved.
                    bo.Delete()
                Next
                End If

                Saved = True
                ' buttonOK has no DialogResult, so Close is what ends ShowDialog.
                Close()
            Catch ex As Exception
                'rollback transaction
                BoundObject.MetaObject.Crud.Connection.RollbackTransaction()
                ' The form stays open and Saved stays False, so the user can correct the input and
                ' retry.
                FormsUtil.ShowException(ex)
            End Try
        End Sub

        ' Closes the form without saving the changes.
        Private Sub buttonCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
            Close()
        End Sub

        ' Gets or sets the <see cref="BOBase"/> bound to the form.
        Protected Property BoundObject() As BOBase Implements IEditForm.BoundObject
            Get
                Return _boundObject
            End Get
            Set(ByVal Value As BOBase)
                _boundObject = Value
            End Set
        End Property

        ' Gets or sets a value indicating if the form has been saved.
        Protected Property Saved() As Boolean
            Get
                Return _saved
            End Get
            Set(ByVal Value As Boolean)
                _saved = Value
            End Set
        End Property

    End Class

End Namespace
