Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' A forecasting rule row. Most settings (Interval, IntervalGrouping, Weeks, RemoveHighLow,
    ''' LastYearWeighting) are held as text; only the ID is numeric and UseBudget is a Boolean.
    ''' </summary>
    Public Class ForecastingRule

        Public Property ForecastingRuleID As Long
        Public Property Interval As String
        Public Property IntervalGrouping As String
        Public Property Weeks As String
        Public Property RemoveHighLow As String
        Public Property UseBudget As Boolean
        Public Property LastYearWeighting As String
        Public Property Name As String
        Public Property Description As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row without advancing it. The Nothing passed as the last
        ''' argument yields 0 for the ID, False for UseBudget and Nothing for the text settings.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ForecastingRuleID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ForecastingRuleID", Nothing)
            Interval = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Interval", Nothing)
            IntervalGrouping = MxDataUtility.TryGetValueFromReader(Of String)(reader, "IntervalGrouping", Nothing)
            Weeks = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Weeks", Nothing)
            RemoveHighLow = MxDataUtility.TryGetValueFromReader(Of String)(reader, "RemoveHighLow", Nothing)
            ' A False obtained from the Nothing default looks the same as a stored False.
            UseBudget = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UseBudget", Nothing)
            LastYearWeighting = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LastYearWeighting", Nothing)
            Name = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Name", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
        End Sub

    End Class

End Namespace
