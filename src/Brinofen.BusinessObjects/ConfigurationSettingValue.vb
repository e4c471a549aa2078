Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ConfigurationSettingValue

        Public Property ConfigurationSettingValueID As Long
        Public Property ConfigurationSettingID As Long
        Public Property ConfigurationTemplateID As Long
        Public Property Value As String
        ''' <summary>
        ''' Kept as a plain Integer rather than the ConfigurationEnum type, so callers convert or
        ''' compare it themselves.
        ''' </summary>
        Public Property ConfigurationEnum As Integer
        Public Property Name As String
        Public Property EntityID As Long
        Public Property ZoneID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads all eight properties by column name from the current row. The ID properties link
        ''' this value to its setting, its template, its entity and its zone.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            ConfigurationSettingValueID = ReadField(record, "ConfigurationSettingValueID")
            ConfigurationSettingID = ReadField(record, "ConfigurationSettingID")
            ConfigurationTemplateID = ReadField(record, "ConfigurationTemplateID")
            Value = ReadField(record, "Value")
            ConfigurationEnum = ReadField(record, "ConfigurationEnum")
            Name = ReadField(record, "Name")
            EntityID = ReadField(record, "EntityID")
            ZoneID = ReadField(record, "ZoneID")
        End Sub
    End Class

End Namespace
