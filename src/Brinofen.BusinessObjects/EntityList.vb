Namespace Global.Brinofen.BusinessObjects

    Public Class EntityList
        Inherits List(Of Entity)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read until it returns False, adding one Entity per record; the reader ends
        ''' exhausted.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New Entity(reader))
            End While
        End Sub

    End Class

End Namespace
