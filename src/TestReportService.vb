' Supplies sample report data. One method queries a cube through the data layer under the usual
' exception policy, and the other two build the same six rows of index, double and triple in
' memory.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TestReportService

	Public Structure Test
		Public First As Integer
		Public Second As Integer
		Public Third As Integer
	End Structure

	Public Shared Function GetTestReportDataFromCube() As DataSet
		Dim result As DataSet = Nothing

		Try

			result = Brinofen.MdxData.TestReportData.TestReport()
		Catch ex As Exception
			If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
				Throw
			End If
		End Try

		Return result
	End Function

	Public Shared Function GetTestReportData() As DataSet
		Dim result As New DataSet()
		Dim table As New DataTable()

		Dim columnNameArray() As String = {"First", "Second", "Third"}
		For Each columnName As String In columnNameArray
			' Columns added by name only are of type String, so the numbers below are stored as
			' text, unlike the Integer fields of Test.
			table.Columns.Add(columnName)

		Next

		' Index 0 to 5 gives six rows; for example, index 4 becomes 4, 8, 12.
		For index As Integer = 0 To 5
			Dim row As DataRow = table.NewRow()
			row(0) = index
			row(1) = index * 2
			row(2) = index * 3

			table.Rows.Add(row)
		Next

		result.Tables.Add(table)

		Return result
	End Function

	Public Shared Function GetTestReportData2() As List(Of Test)
		Dim result As New List(Of Test)

		For index As Integer = 0 To 5
			result.Add(New Test() With {.First = index, .Second = index * 2, .Third = index * 3})
		Next

		Return result
	End Function
End Class
