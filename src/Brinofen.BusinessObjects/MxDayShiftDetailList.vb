Namespace Global.Brinofen.BusinessObjects

    Public Class MxDayShiftDetailList
        Inherits List(Of MxDayShift)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes every remaining row and builds the same MxDayShift items that MxDayShiftList
        ''' builds from a reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, ByVal includeLinkedObjectData As Boolean)
            While reader.Read()
                Add(New MxDayShift(reader))
            End While
        End Sub

    End Class

End Namespace
