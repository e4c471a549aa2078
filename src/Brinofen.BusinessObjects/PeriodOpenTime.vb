Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Pairs a current open time and open day with the EntityID and MxModuleID read from the same
    ''' row, the same key fields PeriodCloseMxModule carries.
    ''' </summary>
    Public Class PeriodOpenTime

        Public Property CurrentOpenTime As DateTime
        Public Property CurrentOpenDay As DateTime
        Public Property EntityID As Long
        Public Property MxModuleID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row. For Of DateTime the Nothing argument is DateTime.MinValue,
        ''' since these DateTime properties cannot hold null.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            CurrentOpenTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CurrentOpenTime", Nothing)
            CurrentOpenDay = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CurrentOpenDay", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            MxModuleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "MxModuleID", Nothing)
        End Sub

    End Class

End Namespace
