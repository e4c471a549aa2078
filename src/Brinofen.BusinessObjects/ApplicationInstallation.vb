Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Records one install of an application for an entity: the install date, the machine's name
    ''' and IP, and whether it has been synced. The record constructor fills each property from the
    ''' column of the same name, so the query must supply all seven.
    ''' </summary>
    <Serializable()>
    Public Class ApplicationInstallation

        Public Property ApplicationId As Long
        Public Property ApplicationInstallationId As Long
        Public Property EntityId As Long
        Public Property InstallDate As DateTime
        Public Property MachineIP As String
        Public Property MachineName As String
        Public Property Synced As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord)
            ApplicationId = ReadField(record, "ApplicationId")
            ApplicationInstallationId = ReadField(record, "ApplicationInstallationId")
            EntityId = ReadField(record, "EntityId")
            InstallDate = ReadField(record, "InstallDate")
            MachineIP = ReadField(record, "MachineIP")
            MachineName = ReadField(record, "MachineName")
            Synced = ReadField(record, "Synced")
        End Sub
    End Class

End Namespace
