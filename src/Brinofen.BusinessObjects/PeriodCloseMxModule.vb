Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Carries EntityID and MxModuleID together with that row's current open day and integer
    ''' status.
    ''' </summary>
    Public Class PeriodCloseMxModule

        Public Property EntityID As Long
        Public Property MxModuleID As Long
        Public Property CurrentOpenDay As DateTime
        Public Property Status As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row. PeriodCloseMxModuleList advances the reader and calls this
        ''' once per row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            MxModuleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "MxModuleID", Nothing)
            CurrentOpenDay = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CurrentOpenDay", Nothing)
            Status = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Status", Nothing)
        End Sub

    End Class

End Namespace
