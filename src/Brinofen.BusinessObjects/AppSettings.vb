Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One key/value application setting, both strings, copied from the SettingKey and SettingValue
    ''' columns of a record.
    ''' </summary>
    <Serializable()>
    Public Class AppSettings

        Public Property SettingKey As String
        Public Property SettingValue As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord)
            SettingKey = ReadField(record, "SettingKey")
            SettingValue = ReadField(record, "SettingValue")
        End Sub
    End Class

End Namespace
