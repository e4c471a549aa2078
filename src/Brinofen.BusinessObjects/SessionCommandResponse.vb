Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a response to a session command (its ids, date, entity, response text and status),
    ''' read by column name from a reader's current row. It is marked Serializable, so a formatter
    ''' that honours the attribute writes all of its fields, including the Items list.
    ''' </summary>
    <Serializable()>
    Public Class SessionCommandResponse

        Public Property SessionCommandID As Long
        Public Property MachineID As Long
        Public Property ResponseID As Long
        Public Property ResponseDate As DateTime
        Public Property SessionCommandResponseID As Long
        ''' <summary>
        ''' Each instance starts with its own empty Items list, and the reader constructor adds
        ''' nothing to it. Any Object placed in it must itself be serializable for the instance to
        ''' serialize.
        ''' </summary>
        Public Property Items As New List(Of Object)
        Public Property EntityID As Long
        Public Property Response As String
        Public Property Status As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SessionCommandID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SessionCommandID", Nothing)
            MachineID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "MachineID", Nothing)
            ResponseID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ResponseID", Nothing)
            ResponseDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ResponseDate", Nothing)
            SessionCommandResponseID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SessionCommandResponseID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            Response = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Response", Nothing)
            Status = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Status", Nothing)
        End Sub

    End Class

End Namespace
