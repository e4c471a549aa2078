Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EntityMxModule

        Public Property EntityID As Long
        Public Property MxModuleID As Long
        Public Property CloseType As String
        Public Property PeriodCloseType As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            MxModuleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "MxModuleID", Nothing)
            CloseType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "CloseType", Nothing)
            PeriodCloseType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PeriodCloseType", Nothing)
        End Sub

    End Class

End Namespace
