Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Links an application to an entity, with its status, creation and update times and whether it
    ''' is the preferred install version. The record constructor copies each value from the column
    ''' named like its property, so every one of the seven columns must be present.
    ''' </summary>
    <Serializable()>
    Public Class ApplicationEntity

        Public Property ApplicationEntityId As Long
        Public Property ApplicationId As Long
        Public Property Created As DateTime
        Public Property EntityId As Long
        Public Property IsPreferredInstallVersion As Boolean
        Public Property Status As String
        Public Property Updated As DateTime

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord)
            ApplicationEntityId = ReadField(record, "ApplicationEntityId")
            ApplicationId = ReadField(record, "ApplicationId")
            Created = ReadField(record, "Created")
            EntityId = ReadField(record, "EntityId")
            IsPreferredInstallVersion = ReadField(record, "IsPreferredInstallVersion")
            Status = ReadField(record, "Status")
            Updated = ReadField(record, "Updated")
        End Sub
    End Class

End Namespace
