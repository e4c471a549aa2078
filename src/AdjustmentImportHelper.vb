' Converts raw text fields from an import row into typed values. Item codes become sales item IDs
' through the sales item lookup, and strings become dates or fractional percentages. Empty or
' unusable input gives Nothing instead of an error.
Imports Brinofen.BusinessObjects

Friend Class AdjustmentImportHelper
    Friend Shared Function FindSalesItemId(ByVal itemCode As String) As Int64?
        If Not String.IsNullOrEmpty(itemCode) Then
            Dim salesItem = SalesItemService.GetBySalesItemCode(itemCode, Nothing)
            If salesItem IsNot Nothing Then
                Return salesItem.SalesItemID
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Date.TryParse uses the current culture's date formats, so the same text can parse
    ''' differently on machines with different regional settings.
    ''' </summary>
    Friend Shared Function ExtractDate(ByVal dateString As String) As Date?
        Dim dateExtracted As Date
        If Not String.IsNullOrEmpty(dateString) AndAlso Date.TryParse(dateString, dateExtracted) Then
            Return dateExtracted
        End If
        Return Nothing
    End Function

    Friend Shared Function ExtractPercentage(ByVal percentageString As String) As Decimal?
        Dim percentage As Decimal
        If Not String.IsNullOrEmpty(percentageString) AndAlso Decimal.TryParse(percentageString, percentage) Then
            ' The source holds a whole-number percentage, so "15" becomes 0.15 and "12.5" becomes
            ' 0.125.
            Return percentage / 100
        End If
        Return Nothing
    End Function
End Class
