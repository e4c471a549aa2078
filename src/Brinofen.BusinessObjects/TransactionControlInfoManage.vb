Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A reduced form of a control-info record for managing it: its id, user, date, clerk, amount,
    ''' count and entity.
    ''' </summary>
    Public Class TransactionControlInfoManage

        Public Property TransactionControlInfoID As Long
        Public Property UserName As String
        Public Property TransactionDate As DateTime
        Public Property ClerkID As Long
        Public Property ClerkName As String
        Public Property ControlInfoAmount As Decimal
        Public Property ControlInfoCount As Integer
        Public Property EntityID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row only and matches eight columns by name. UserName and ClerkName
        ''' default to Nothing, the numbers to 0 and TransactionDate to DateTime.MinValue.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' This column has the same name as TransactionControlInfo's TransactionControlInfoID
            ' property, so both types read the same id column.
            TransactionControlInfoID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionControlInfoID", Nothing)
            UserName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "UserName", Nothing)
            TransactionDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "TransactionDate", Nothing)
            ClerkID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ClerkID", Nothing)
            ClerkName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ClerkName", Nothing)
            ControlInfoAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ControlInfoAmount", Nothing)
            ControlInfoCount = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ControlInfoCount", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
        End Sub

    End Class

End Namespace
