Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One float count row for an entity and date, with counted amounts as text, a decimal total
    ''' and variance, reference ids, comments and the names of those who authorised it, read from a
    ''' data reader.
    ''' </summary>
    Public Class FloatCount

        ''' <summary>
        ''' Authorised falls back to False, which is the value Nothing has as a Boolean.
        ''' </summary>
        Public Property Authorised As Boolean
        Public Property EntityID As Long
        ''' <summary>
        ''' FloatDate is a DateTime, so its fallback Nothing is DateTime.MinValue, not a null, and
        ''' code that checks for no date must compare with that value.
        ''' </summary>
        Public Property FloatDate As DateTime
        ''' <summary>
        ''' TimeStamp is a string, so no date parsing or time zone handling happens here.
        ''' </summary>
        Public Property TimeStamp As String
        Public Property Float As String
        ''' <summary>
        ''' Total and Variance are the only amounts read as Decimal; Float, TopSafe, BottomSafe,
        ''' Skims, FinalDrop and PettyCash stay strings.
        ''' </summary>
        Public Property Total As Decimal
        Public Property Variance As Decimal
        ''' <summary>
        ''' Each RefID sits beside a text column with the same stem and falls back to 0.
        ''' </summary>
        Public Property FloatCountRefID As Long
        Public Property TopSafe As String
        Public Property TopSafeCountRefID As Long
        Public Property BottomSafe As String
        Public Property BottomSafeCountRefID As Long
        Public Property Skims As String
        Public Property FinalDrop As String
        Public Property Comments As String
        Public Property PettyCash As String
        Public Property PettyCashAuthorisedBy As String
        Public Property AuthorisedBy1 As String
        Public Property AuthorisedBy2 As String
        Public Property BankingTypeID As Long
        Public Property FloatCountID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Reads only the reader's current row, so the caller must already have called Read;
            ' FloatCountList has no reader constructor to do that.
            Authorised = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Authorised", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            FloatDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "FloatDate", Nothing)
            TimeStamp = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TimeStamp", Nothing)
            Float = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Float", Nothing)
            Total = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Total", Nothing)
            Variance = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Variance", Nothing)
            FloatCountRefID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FloatCountRefID", Nothing)
            TopSafe = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TopSafe", Nothing)
            TopSafeCountRefID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TopSafeCountRefID", Nothing)
            BottomSafe = MxDataUtility.TryGetValueFromReader(Of String)(reader, "BottomSafe", Nothing)
            BottomSafeCountRefID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "BottomSafeCountRefID", Nothing)
            Skims = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Skims", Nothing)
            FinalDrop = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FinalDrop", Nothing)
            Comments = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Comments", Nothing)
            PettyCash = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PettyCash", Nothing)
            PettyCashAuthorisedBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PettyCashAuthorisedBy", Nothing)
            AuthorisedBy1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AuthorisedBy1", Nothing)
            AuthorisedBy2 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AuthorisedBy2", Nothing)
            BankingTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "BankingTypeID", Nothing)
            FloatCountID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FloatCountID", Nothing)
        End Sub

    End Class

End Namespace
