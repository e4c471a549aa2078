Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class PeriodDay

        Public Property DayDate As Date
        Public Property DayName As String

        ''' <summary>
        ''' Takes a DataRow rather than a reader, so the whole table is already loaded. There is no
        ''' parameterless constructor for building one by hand.
        ''' </summary>
        Public Sub New(ByVal row As DataRow)
            DayDate = MxDataUtility.TryGetValueFromRow(Of Date)(row, "DayDate", Nothing)
            DayName = MxDataUtility.TryGetValueFromRow(Of String)(row, "DayName", Nothing)
        End Sub

    End Class

    ''' <summary>The days of a period, in the order read.</summary>
    Public Class PeriodDayList
        Inherits List(Of PeriodDay)

        ''' <summary>
        ''' Adds rows in table order; a table with no rows gives an empty list.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New PeriodDay(row))
            Next
        End Sub

    End Class

End Namespace
