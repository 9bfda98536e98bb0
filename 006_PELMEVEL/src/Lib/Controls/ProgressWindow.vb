Namespace [Lib].Controls

    ''' <summary>Progress of a recognition run on a worker thread.</summary>
    Public Interface IProgressCallback
        Sub Begin(ByVal iMinimum As Integer, ByVal iMaximum As Integer)
        Sub StepTo(ByVal iValue As Integer)
        Sub SetText(ByVal sText As String)
        Sub [End]()
    End Interface

    ''' <summary>Modal window showing the progress; the worker reports through IProgressCallback and End closes it.</summary>
    Public Class ProgressWindow
        Inherits Form
        Implements IProgressCallback

        Private m_obBar As New ProgressBar With {.Dock = DockStyle.Bottom}
        Private m_obLabel As New Label With {.Dock = DockStyle.Fill}

        Public Sub New()
            Me.Size = New Size(360, 110)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Controls.Add(m_obLabel)
            Me.Controls.Add(m_obBar)
        End Sub

        Public Property Title() As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Runs the action through Invoke when called off the UI thread after the window handle
        ''' exists, and Invoke waits until the action has finished. Otherwise it runs directly on
        ''' the caller's thread, including before the handle is created.
        ''' </summary>
        Private Sub OnUi(ByVal a As Action)
            If Me.IsHandleCreated AndAlso Me.InvokeRequired Then Me.Invoke(a) Else a()
        End Sub

        ''' <summary>
        ''' Begin sets the range that StepTo later clamps against, so it should be called before any
        ''' StepTo.
        ''' </summary>
        Public Sub Begin(ByVal iMinimum As Integer, ByVal iMaximum As Integer) Implements IProgressCallback.Begin
            OnUi(Sub()
                     m_obBar.Minimum = iMinimum
                     m_obBar.Maximum = iMaximum
                 End Sub)
        End Sub

        Public Sub StepTo(ByVal iValue As Integer) Implements IProgressCallback.StepTo
            ' ProgressBar.Value throws outside Minimum to Maximum, so the value is clamped first.
            ' For example, with a range of 0 to 10, 15 shows as 10 and -3 shows as 0.
            OnUi(Sub() m_obBar.Value = Math.Max(m_obBar.Minimum, Math.Min(m_obBar.Maximum, iValue)))
        End Sub

        Public Sub SetText(ByVal sText As String) Implements IProgressCallback.SetText
            OnUi(Sub() m_obLabel.Text = sText)
        End Sub

        Public Sub [End]() Implements IProgressCallback.End
            ' Closing goes through OnUi, so a worker thread can end the modal window.
            OnUi(Sub() Me.Close())
        End Sub
    End Class

End Namespace
