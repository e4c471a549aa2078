Namespace Global.Brinofen.BusinessObjects

    Public Class EntityZoneList
        Inherits List(Of EntityZone)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Moves through the reader row by row and adds one EntityZone each time, until Read
        ''' returns False.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EntityZone(reader))
            End While
        End Sub

    End Class

End Namespace
