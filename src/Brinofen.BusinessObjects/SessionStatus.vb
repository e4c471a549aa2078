Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one service session's identity, lease and backoff times, priority, queue and client
    ''' details. Its constructor reads them column by column from the reader's current row through
    ''' ReadField, and SessionStatusList builds one per row.
    ''' </summary>
    Public Class SessionStatus

        ''' <summary>
        ''' MachineID is a String and EntityID an Integer here, unlike the Long ids used by the
        ''' other readers in this namespace.
        ''' </summary>
        Public Property MachineID As String
        Public Property ServiceType As String
        Public Property EntityID As Integer
        Public Property SessionKey As String
        Public Property LeaseIP As String
        Public Property Version As String
        Public Property LeaseDate As DateTime
        Public Property LeaseExpiry As DateTime
        Public Property BackoffTime As DateTime
        ''' <summary>
        ''' This is a Byte, so the priority it holds lies between 0 and 255.
        ''' </summary>
        Public Property CurrentPriority As Byte
        Public Property QueueNumber As Integer
        Public Property PosType As String
        Public Property ClientIP As String
        Public Property Active As Boolean
        Public Property SortOrder As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the row the reader is already on, one column per property under the same name,
        ''' fifteen in all.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            MachineID = ReadField(reader, "MachineID")
            ServiceType = ReadField(reader, "ServiceType")
            EntityID = ReadField(reader, "EntityID")
            SessionKey = ReadField(reader, "SessionKey")
            LeaseIP = ReadField(reader, "LeaseIP")
            Version = ReadField(reader, "Version")
            LeaseDate = ReadField(reader, "LeaseDate")
            LeaseExpiry = ReadField(reader, "LeaseExpiry")
            BackoffTime = ReadField(reader, "BackoffTime")
            CurrentPriority = ReadField(reader, "CurrentPriority")
            QueueNumber = ReadField(reader, "QueueNumber")
            PosType = ReadField(reader, "PosType")
            ClientIP = ReadField(reader, "ClientIP")
            Active = ReadField(reader, "Active")
            SortOrder = ReadField(reader, "SortOrder")
        End Sub

    End Class

End Namespace
