Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class WeeklySalesDrillDown

        Public Property StoreName As String
        Public Property WeekEndingDate As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only StoreName and WeekEndingDate; a Nothing default leaves StoreName Nothing and
        ''' WeekEndingDate at DateTime.MinValue.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            StoreName = MxDataUtility.TryGetValueFromRow(Of String)(row, "StoreName", Nothing)
            WeekEndingDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "WeekEndingDate", Nothing)
        End Sub

    End Class

    Public Class WeeklySalesDrillDownList
        Inherits List(Of WeeklySalesDrillDown)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Wraps every row in order, so the list's count equals table.Rows.Count; an empty table
        ''' gives an empty list.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeeklySalesDrillDown(row))
            Next
        End Sub

    End Class

End Namespace
