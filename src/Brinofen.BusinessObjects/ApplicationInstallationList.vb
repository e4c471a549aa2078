Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds a list of ApplicationInstallation objects from a reader, one per row, reading it to
    ''' its end.
    ''' </summary>
    <Serializable()>
    Public Class ApplicationInstallationList
        Inherits List(Of ApplicationInstallation)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ApplicationInstallation(reader))
            End While
        End Sub
    End Class

End Namespace
