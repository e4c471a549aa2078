Namespace Global.Brinofen.BusinessObjects

    Public Class DefaultStoreItemSettingsList
        Inherits List(Of DefaultStoreItemSettings)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each item, so the reader must sit before its first row; an empty
        ''' result leaves the list empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New DefaultStoreItemSettings(reader))
            End While
        End Sub

    End Class

End Namespace
