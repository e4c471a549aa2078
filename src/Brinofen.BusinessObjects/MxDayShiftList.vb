Namespace Global.Brinofen.BusinessObjects

    Public Class MxDayShiftList
        Inherits List(Of MxDayShift)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Loops until Read returns False; a result with no rows yields an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New MxDayShift(reader))
            End While
        End Sub

    End Class

End Namespace
