Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ConfigurationZoneTemplate

        Public Property ConfigurationTemplateID As Long
        Public Property ZoneID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Pairs a configuration template with a zone, reading both IDs from the current row's
        ''' columns of the same names.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ConfigurationTemplateID = ReadField(record, "ConfigurationTemplateID")
            ZoneID = ReadField(record, "ZoneID")
        End Sub
    End Class

End Namespace
