Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ConfigurationEntityTemplate

        Public Property ConfigurationTemplateID As Long
        Public Property EntityID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Pairs a configuration template with an entity by reading both IDs from the current row's
        ''' columns of the same names.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ConfigurationTemplateID = ReadField(record, "ConfigurationTemplateID")
            EntityID = ReadField(record, "EntityID")
        End Sub
    End Class

End Namespace
