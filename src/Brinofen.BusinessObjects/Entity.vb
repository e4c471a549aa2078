Namespace Global.Brinofen.BusinessObjects

    Public Class Entity

        Public Property Entity As String
        Public Property CalendarID As Long
        Public Property EntityID As Long
        Public Property StoreNumber As String
        Public Property EntityTypeID As Long
        Public Property OwnerEntityID As Long

    End Class

End Namespace
