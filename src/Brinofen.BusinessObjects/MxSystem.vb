Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' System-wide settings read from a single row: the current fiscal period, currency, tax,
    ''' culture and date formats.
    ''' </summary>
    Public Class MxSystem

        ''' <summary>
        ''' An Integer here, while MxPeriod.FiscalYear is a String, so matching a period to the
        ''' current year needs a conversion.
        ''' </summary>
        Public Property CurrentFiscalYear As Integer
        Public Property CurrentPeriodDetailNum As Integer
        Public Property CurrentStartDate As DateTime
        Public Property CurrentEndDate As DateTime
        ''' <summary>
        ''' A String, unlike MxPeriod.PeriodNo, which is an Integer. Compare the two after
        ''' converting, because as strings "10" sorts before "9".
        ''' </summary>
        Public Property CurrentPeriodNo As String
        Public Property TaxCode As String
        ''' <summary>
        ''' A Decimal keeps the rate exact to its stored digits, without the binary rounding a
        ''' Double would add.
        ''' </summary>
        Public Property CurrencyConversionRate As Decimal
        Public Property PurchasingEntityID As Long
        ''' <summary>
        ''' This and PolledItemSales_IncludeGST are Strings, not Booleans, so callers have to
        ''' interpret their text themselves.
        ''' </summary>
        Public Property StocktakeInventoryUpdateAll As String
        Public Property PolledItemSales_IncludeGST As String
        Public Property SystemCurrencyID As Long
        Public Property AccSystemID As Long
        ''' <summary>
        ''' A Decimal, so fractional offsets such as 5.5 or 9.75 hours are held exactly.
        ''' </summary>
        Public Property TimeZoneOffsetHours As Decimal
        Public Property LanguageId As Long
        Public Property LongDateFormat As String
        Public Property ShortDateFormat As String
        Public Property CultureID As Long
        Public Property SystemID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row by column name. The caller must call Read first, since no
        ''' list class here does it for MxSystem.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            CurrentFiscalYear = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CurrentFiscalYear", Nothing)
            CurrentPeriodDetailNum = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CurrentPeriodDetailNum", Nothing)
            CurrentStartDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CurrentStartDate", Nothing)
            CurrentEndDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CurrentEndDate", Nothing)
            CurrentPeriodNo = MxDataUtility.TryGetValueFromReader(Of String)(reader, "CurrentPeriodNo", Nothing)
            TaxCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TaxCode", Nothing)
            CurrencyConversionRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CurrencyConversionRate", Nothing)
            PurchasingEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PurchasingEntityID", Nothing)
            StocktakeInventoryUpdateAll = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StocktakeInventoryUpdateAll", Nothing)
            PolledItemSales_IncludeGST = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PolledItemSales_IncludeGST", Nothing)
            SystemCurrencyID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SystemCurrencyID", Nothing)
            AccSystemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccSystemID", Nothing)
            TimeZoneOffsetHours = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TimeZoneOffsetHours", Nothing)
            LanguageId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "LanguageId", Nothing)
            LongDateFormat = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LongDateFormat", Nothing)
            ShortDateFormat = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ShortDateFormat", Nothing)
            CultureID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CultureID", Nothing)
            SystemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SystemID", Nothing)
        End Sub

    End Class

End Namespace
