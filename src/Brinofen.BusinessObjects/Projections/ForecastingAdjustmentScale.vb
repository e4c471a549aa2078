Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' Marked Serializable. The reader constructor fills every property except EntityIds, which has
    ''' no initializer and stays Nothing unless assigned.
    ''' </summary>
    <Serializable()>
    Public Class ForecastingAdjustmentScale

        Public Property Reason As String
        ''' <summary>
        ''' Scale is a Double here, while ForecastAdjustmentImport keeps its Scale as text.
        ''' </summary>
        Public Property Scale As Double
        Public Property Name As String
        Public Property CreatedByEntityID As Long
        Public Property AboveStore As String
        Public Property StartDateTime As DateTime
        Public Property EndDateTime As DateTime
        Public Property EntityID As Long
        Public Property EntityIds As List(Of Long)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row only and does not advance the reader. The Nothing passed as the
        ''' last argument is the type's default: 0 for the numbers, DateTime.MinValue for the dates
        ''' and Nothing for the strings.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            Reason = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Reason", Nothing)
            Scale = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "Scale", Nothing)
            Name = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Name", Nothing)
            CreatedByEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CreatedByEntityID", Nothing)
            AboveStore = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AboveStore", Nothing)
            StartDateTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartDateTime", Nothing)
            EndDateTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndDateTime", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
        End Sub

    End Class

End Namespace
