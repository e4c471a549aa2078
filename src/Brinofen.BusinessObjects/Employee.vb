Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An employee user: the user, employee and person IDs, the status (an EmployeeStatus description) and the entities the user works at.</summary>
    Public Class Employee

        ''' <summary>
        ''' Each member's EnumDescription text is the same as its name.
        ''' </summary>
        Public Enum EmployeeStatus
            <EnumDescription("Active")> Active
            <EnumDescription("Terminated")> Terminated
        End Enum

        Public Property UserID As Long
        Public Property EmployeeID As Long
        Public Property PersonId As Long
        Public Property EmployeeNumber As String
        Public Property EntityID As Long
        ''' <summary>
        ''' Holds the Status column's text as read; nothing in this class converts it to
        ''' EmployeeStatus or checks it against that enum.
        ''' </summary>
        Public Property Status As String
        ''' <summary>
        ''' Neither constructor sets it, so it stays Nothing until a caller assigns it.
        ''' </summary>
        Public Property EntityUserList As EntityUserList

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the reader's current row, so Read must already have returned True, as
        ''' EmployeeList ensures.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            UserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UserID", Nothing)
            EmployeeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeID", Nothing)
            PersonId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PersonId", Nothing)
            EmployeeNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EmployeeNumber", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            Status = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Status", Nothing)
        End Sub

    End Class

End Namespace
