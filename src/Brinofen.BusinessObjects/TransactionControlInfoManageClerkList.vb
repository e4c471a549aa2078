Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A clerk's id and name, forming one row of a clerk list.
    ''' </summary>
    Public Class TransactionControlInfoManageClerk

        Public Property ClerkID As Long
        Public Property ClerkName As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row only. The ReadField results are assigned to a Long and a String,
        ''' so each value must convert to that type.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ClerkID = ReadField(reader, "ClerkID")
            ClerkName = ReadField(reader, "ClerkName")
        End Sub

    End Class

    Public Class TransactionControlInfoManageClerkList
        Inherits List(Of TransactionControlInfoManageClerk)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Adds one clerk per row until Read returns False.
            While reader.Read()
                Add(New TransactionControlInfoManageClerk(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
