Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Built empty for callers to fill, or from the current row of a data reader, which the reader
    ''' constructor does not advance.
    ''' </summary>
    Public Class ForecastingIntroduceItem

        Public Property Name As String
        Public Property SalesItemID As Long
        Public Property IntroduceDateStart As DateTime
        Public Property IntroduceDateEnd As DateTime
        Public Property Scale As Double
        Public Property CreatedByEntityID As Long
        ''' <summary>
        ''' ReverseOut, LimitedTimeOffer and AboveStore are Strings, so their text is kept as the
        ''' columns hold it and is not turned into flags.
        ''' </summary>
        Public Property ReverseOut As String
        Public Property LimitedTimeOffer As String
        Public Property AboveStore As String
        Public Property CopySalesItemID As Long
        Public Property CopyDateStart As DateTime
        Public Property CopyDateEnd As DateTime
        Public Property EntityID As Long
        ''' <summary>
        ''' Neither constructor sets EntityIDs, so it stays Nothing until a caller assigns a list.
        ''' </summary>
        Public Property EntityIDs As List(Of Long)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The fallback passed is Nothing, which arrives as 0 for Long, 0.0 for Double and
            ' DateTime.MinValue for DateTime, and stays Nothing for String.
            Name = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Name", Nothing)
            SalesItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemID", Nothing)
            IntroduceDateStart = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "IntroduceDateStart", Nothing)
            IntroduceDateEnd = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "IntroduceDateEnd", Nothing)
            Scale = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "Scale", Nothing)
            CreatedByEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CreatedByEntityID", Nothing)
            ReverseOut = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ReverseOut", Nothing)
            LimitedTimeOffer = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LimitedTimeOffer", Nothing)
            AboveStore = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AboveStore", Nothing)
            ' The Copy columns use the same fallbacks, so CopySalesItemID falls back to 0 just
            ' like SalesItemID.
            CopySalesItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CopySalesItemID", Nothing)
            CopyDateStart = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CopyDateStart", Nothing)
            CopyDateEnd = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CopyDateEnd", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
        End Sub

    End Class

End Namespace
