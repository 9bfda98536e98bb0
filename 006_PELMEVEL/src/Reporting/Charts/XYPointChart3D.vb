' Defines a point chart that is built exactly like XYPointChart from the same evidence string,
' then switches its ChartType to the 3D point variant once the base constructor has run.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports Statements "

Imports Conductor.Windows.Forms.DataBinding
Imports Conductor.Web.UI.WebControls
Imports PELMEVEL.Common
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.WebControls

#End Region

#Region " PELMEVEL.Reporting.Charts.XYPointChart3D "

Namespace Reporting.Charts

    Public Class XYPointChart3D : Inherits XYPointChart

        Public Sub New(ByVal strEvidence As String)
            MyBase.New(strEvidence)
            Me.ChartType = Charts.ChartType.XYPointChart3D
        End Sub

    End Class

End Namespace

#End Region
