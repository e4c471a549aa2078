Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class GroupUser

        ''' <summary>
        ''' One GroupID and UserID pair per instance, both Long.
        ''' </summary>
        Public Property GroupID As Long
        Public Property UserID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row; GroupUserList calls Read before each one.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            GroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "GroupID", Nothing)
            UserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UserID", Nothing)
        End Sub

    End Class

End Namespace
