' Opens the chart editor dialog for a ChartWebControl from the designer. Whenever the control is
' sited, the dialog runs inside a designer transaction, with change notifications sent before and
' after. A change is reported and the transaction committed only when the dialog returns OK;
' otherwise the transaction is cancelled.
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Namespace Reporting.Charts.Design
	Public Class ChartWebControlEditor
		Inherits WindowsFormsComponentEditor

#Region "Constructor"
		Public Sub New()
			MyBase.New()
		End Sub
#End Region

#Region "Base class overrides "

		''' <summary>
		''' Returns True only when the dialog closed with OK; callers use this to know whether the
		''' component changed.
		''' </summary>
		Public Overloads Overrides Function EditComponent(ByVal context As ITypeDescriptorContext, ByVal component As Object, ByVal owner As IWin32Window) As Boolean

			Dim ctlGoogleMap As ChartWebControl = TryCast(component, ChartWebControl)
			' Any component that is not a ChartWebControl, including Nothing, is rejected with an
			' ArgumentException.
			If ctlGoogleMap Is Nothing Then
				Throw New ArgumentException("Component must be a ServerBedControl object", "component")
			End If

			' Get the control's site.
			Dim site As IServiceProvider = ctlGoogleMap.Site

			Dim cct As IComponentChangeService = Nothing
			Dim dt As DesignerTransaction = Nothing
			Dim changed As Boolean = False

			Try

				' An unsited control gets no transaction and no notifications, but the dialog is
				' still shown.
				If site IsNot Nothing Then

					Dim dh As IDesignerHost = DirectCast(site.GetService(GetType(IDesignerHost)), IDesignerHost)

					' Create a transaction.
					dt = dh.CreateTransaction("Dalmeren Chart Designer")

					' notify the designer that the control is about to change.
					cct = DirectCast(site.GetService(GetType(IComponentChangeService)), IComponentChangeService)
					If cct IsNot Nothing Then
						Try
							cct.OnComponentChanging(ctlGoogleMap, Nothing)
						Catch iex As CheckoutException
							' If the designer cancels the checkout, the method returns False and
							' the outer Finally cancels the transaction, because changed is still
							' False.
							If iex Is CheckoutException.Canceled Then
								Return False
							End If
							Throw iex
						End Try
					End If

				End If

				Try

					Using ctlChartEditorForm As New ChartWebControlEditorForm(ctlGoogleMap)
						If DialogResult.OK = ctlChartEditorForm.ShowDialog(owner) Then
							changed = True
						End If
					End Using

				Finally
					If changed Then
						' now tell the designer that the control has changed (if cct is not null).
						If cct IsNot Nothing Then
							cct.OnComponentChanged(ctlGoogleMap, Nothing, Nothing, Nothing)
						End If
					End If
				End Try

			Finally
				' Commit and Cancel are tied to the same changed flag that decides whether
				' OnComponentChanged runs, so a dismissed dialog leaves no undo entry behind.
				If dt IsNot Nothing Then
					If changed Then
						dt.Commit()
					Else
						dt.Cancel()
					End If
				End If
			End Try

			Return changed
		End Function

#End Region

	End Class
End Namespace
