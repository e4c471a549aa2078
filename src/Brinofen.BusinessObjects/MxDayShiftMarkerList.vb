Namespace Global.Brinofen.BusinessObjects

    Public Class MxDayShiftMarkerList
        Inherits List(Of MxDayShiftMarker)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New MxDayShiftMarker(reader))
            End While
        End Sub

        ''' <summary>
        ''' Returns a new list holding the same marker objects. Adding or removing items in either
        ''' list leaves the other alone, but a change to a marker is seen through both lists.
        ''' </summary>
        Public Function Copy() As MxDayShiftMarkerList
            Dim result As New MxDayShiftMarkerList
            result.AddRange(Me)
            Return result
        End Function

    End Class

End Namespace
