Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A signed-in user, with the tasks (permissions) their security groups grant.</summary>
    <Serializable()>
    Public Class BusinessUser

        Public Property UserID As Long
        Public Property UserName As String
        Public Property FirstName As String
        Public Property LastName As String
        ''' <summary>
        ''' Recomputed on every read and joined by one space, so a Nothing LastName leaves a
        ''' trailing space, e.g. "Ann" and Nothing give "Ann ".
        ''' </summary>
        Public ReadOnly Property FirstandLastName As String
            Get
                Return $"{FirstName} {LastName}"
            End Get
        End Property
        ''' <summary>
        ''' FullName is stored and read from its own column; it is not derived from FirstName and
        ''' LastName.
        ''' </summary>
        Public Property FullName As String
        Public Property DisplayName As String
        Public Property EntityID As Long
        Public Property EmployeeID As Long
        Public Property EmployeeNumber As String
        Public Property IpAddress As String
        Public Property SkinId As Integer
        Public Property Culture As String
        ''' <summary>
        ''' Starts empty on every instance, and neither constructor fills it, so HasPermission
        ''' returns False for every task until a caller adds the granted ones.
        ''' </summary>
        Public Property PermittedTasks As New List(Of Integer)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the scalar columns by name; IpAddress and PermittedTasks are not taken from the
        ''' record.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            UserID = ReadField(record, "UserID")
            UserName = ReadField(record, "UserName")
            FirstName = ReadField(record, "FirstName")
            LastName = ReadField(record, "LastName")
            FullName = ReadField(record, "FullName")
            DisplayName = ReadField(record, "DisplayName")
            EntityID = ReadField(record, "EntityID")
            EmployeeID = ReadField(record, "EmployeeID")
            EmployeeNumber = ReadField(record, "EmployeeNumber")
            SkinId = ReadField(record, "SkinId")
            Culture = ReadField(record, "Culture")
        End Sub

        ''' <summary>
        ''' A linear search of PermittedTasks; a duplicated task changes nothing, and an empty list
        ''' denies every task.
        ''' </summary>
        Public Function HasPermission(ByVal task As Integer) As Boolean
            Return PermittedTasks.Contains(task)
        End Function

    End Class

End Namespace
