Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastingAdjustmentFixedOverride

        Public Property [Date] As DateTime
        Public Property AmountOverride As String
        Public Property EntityID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row without advancing it. The Nothing passed as the last
        ''' argument is each type's default: DateTime.MinValue for Date, Nothing for AmountOverride
        ''' and 0 for EntityID.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            [Date] = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "Date", Nothing)
            AmountOverride = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AmountOverride", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
        End Sub

    End Class

End Namespace
