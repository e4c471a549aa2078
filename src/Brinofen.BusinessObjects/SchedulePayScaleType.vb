Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Wraps a single pay scale type id, read through MxDataUtility from the SchedulePayScaleTypeID
    ''' column of a reader's current row.
    ''' </summary>
    Public Class SchedulePayScaleType

        Public Property SchedulePayScaleTypeID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SchedulePayScaleTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SchedulePayScaleTypeID", Nothing)
        End Sub

    End Class

End Namespace
