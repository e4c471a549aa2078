Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Links one user to one entity; the row with IsDefault set is the one
    ''' EntityUserList.GetDefaultEntityID returns.
    ''' </summary>
    Public Class EntityUser

        Public Property EntityID As Long
        Public Property UserID As Long
        Public Property IsDefault As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' EntityUserList builds one of these after each successful Read, so every instance maps
        ''' one row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            UserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UserID", Nothing)
            IsDefault = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsDefault", Nothing)
        End Sub

    End Class

End Namespace
