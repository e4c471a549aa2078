Namespace Global.Brinofen.BusinessObjects

    Public Class MxDayList
        Inherits List(Of MxDay)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes every remaining row of the reader, one MxDay per row; a result with no rows
        ''' leaves the list empty, and the reader is not closed here.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New MxDay(reader))
            End While
        End Sub

        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New MxDay(row))
            Next
        End Sub

    End Class

End Namespace
