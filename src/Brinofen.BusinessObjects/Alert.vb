Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one alert row: subject, description, recipients, creator, frequency and its start/end
    ''' window. The record constructor copies each column into the property of the same name, so the
    ''' query must return all twelve columns.
    ''' </summary>
    <Serializable()>
    Public Class Alert

        ''' <summary>
        ''' Targets are numbered from 1, so 0 has no named member.
        ''' </summary>
        Public Enum AlertTarget
            User = 1
            Store = 2
            Contact = 3
            Zone = 4
            Everyone = 5
            Manager = 6
        End Enum

        Public Property AlertID As Long
        Public Property AutoOpen As Boolean
        Public Property CreatedByUser As String
        Public Property DateCreated As DateTime
        Public Property Description As String
        Public Property EndDate As DateTime
        Public Property EntityId As Long
        Public Property Frequency As Integer
        Public Property SentTo As String
        Public Property StartDate As DateTime
        Public Property Subject As String
        Public Property Type As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord)
            AlertID = ReadField(record, "AlertID")
            AutoOpen = ReadField(record, "AutoOpen")
            CreatedByUser = ReadField(record, "CreatedByUser")
            DateCreated = ReadField(record, "DateCreated")
            Description = ReadField(record, "Description")
            EndDate = ReadField(record, "EndDate")
            EntityId = ReadField(record, "EntityId")
            Frequency = ReadField(record, "Frequency")
            SentTo = ReadField(record, "SentTo")
            StartDate = ReadField(record, "StartDate")
            Subject = ReadField(record, "Subject")
            Type = ReadField(record, "Type")
        End Sub
    End Class

End Namespace
