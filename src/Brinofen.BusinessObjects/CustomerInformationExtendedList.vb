Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomerInformationExtendedList
        Inherits List(Of CustomerInformationExtended)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one CustomerInformationExtended per row until Read returns False; an empty reader
        ''' gives an empty list, and the reader stays open.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New CustomerInformationExtended(reader))
            End While
        End Sub

    End Class

End Namespace
