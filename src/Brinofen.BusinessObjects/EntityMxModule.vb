Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EntityMxModule

        Public Property EntityID As Long
        Public Property MxModuleID As Long
        ''' <summary>
        ''' Stored as Integer, not as PeriodCloseType, so values outside 1 to 4, such as 0, can be
        ''' held.
        ''' </summary>
        Public Property CloseType As Integer

        ''' <summary>
        ''' Numbering starts at 1, so the Integer default 0 matches no member.
        ''' </summary>
        Public Enum PeriodCloseType
            Daily = 1
            Weekly = 2
            Monthly = 3
            SemiMonthly = 4
        End Enum

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current record's three columns by name; the caller must advance the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            MxModuleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "MxModuleID", Nothing)
            CloseType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CloseType", Nothing)
        End Sub

    End Class

End Namespace
