' Builds fixed sample data sets: four category rows with decimal values for bar charts, a view
' over four projects with five small integer scores each for line charts, and nothing for pie
' charts.
Imports System
Imports System.Data

Namespace Reporting.Charts.Design

	Friend Class DesignerChartData
		Friend Sub New()
		End Sub

		Friend Shared Function GetBarChartData() As DataTable
			Dim dt As New DataTable()
			dt.TableName = "2003"
			' Values are assigned as strings such as "55.2" and converted by the Decimal column;
			' the invariant locale keeps the period read as the decimal separator.
			dt.Locale = System.Globalization.CultureInfo.InvariantCulture
			dt.Columns.Add("Category", Type.GetType("System.String"))
			dt.Columns.Add("Value", Type.GetType("System.Decimal"))

			Dim dr As DataRow = dt.NewRow()
			dr("Category") = "Category1"
			dr("Value") = "55.2"
			dt.Rows.Add(dr)
			dr = dt.NewRow()
			dr("Category") = "Category2"
			dr("Value") = "46.4"
			dt.Rows.Add(dr)
			dr = dt.NewRow()
			dr("Category") = "Category3"
			dr("Value") = "33.2"
			dt.Rows.Add(dr)
			dr = dt.NewRow()
			dr("Category") = "Category4"
			dr("Value") = "39.2"
			dt.Rows.Add(dr)


			Return dt
		End Function

		Friend Shared Function GetLineChartData() As DataView

			Dim dt As New DataTable()
			dt.Columns.Add("Project", Type.GetType("System.String"))
			dt.Columns.Add("Compliance", Type.GetType("System.Int16"))
			dt.Columns.Add("Deliverables", Type.GetType("System.Int16"))
			dt.Columns.Add("Aims", Type.GetType("System.Int16"))
			dt.Columns.Add("Reliability", Type.GetType("System.Int16"))
			dt.Columns.Add("Focus", Type.GetType("System.Int16"))

			' Columns are filled by position: 0 is the project name, and 1 to 5 are the scores in
			' the order the columns were added.
			Dim dr As DataRow = dt.NewRow()
			dr(0) = "Project X"
			dr(1) = 1
			dr(2) = 3
			dr(3) = 3
			dr(4) = 4
			dr(5) = 2
			dt.Rows.Add(dr)

			dr = dt.NewRow()
			dr(0) = "Project Y"
			dr(1) = 3
			dr(2) = 3
			dr(3) = 3
			dr(4) = 4
			dr(5) = 0
			dt.Rows.Add(dr)

			dr = dt.NewRow()
			dr(0) = "Project Z"
			dr(1) = 2
			dr(2) = 4
			dr(3) = 3
			dr(4) = 2
			dr(5) = 3
			dt.Rows.Add(dr)

			dr = dt.NewRow()
			dr(0) = "Project N"
			dr(1) = 3
			dr(2) = 4
			dr(3) = 0
			dr(4) = 4
			dr(5) = 2
			dt.Rows.Add(dr)

			Dim dv As New DataView(dt)
			Return dv
		End Function

		Friend Shared Function GetPieChartData() As DataTable
			' Returns Nothing, so callers get no table for pie charts.
			Return Nothing
		End Function

	End Class

End Namespace
