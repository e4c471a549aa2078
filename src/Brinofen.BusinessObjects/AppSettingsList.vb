Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds a list of AppSettings from a reader, one per row; duplicate keys are kept as separate
    ''' entries.
    ''' </summary>
    <Serializable()>
    Public Class AppSettingsList
        Inherits List(Of AppSettings)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New AppSettings(reader))
            End While
        End Sub
    End Class

End Namespace
