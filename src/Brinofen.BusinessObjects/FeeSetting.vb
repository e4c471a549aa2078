Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Four fee settings read from one data reader row: three on/off flags and a polled sales
    ''' threshold.
    ''' </summary>
    Public Class FeeSetting

        Public Property IncludeFeesInPayment As Boolean
        Public Property IncludeInvoicesInPayment As Boolean
        Public Property PolledSalesThreshold As Decimal
        Public Property IncludeInvoiceStepInBA As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The fallback Nothing is False for each Boolean and 0 for the threshold, so a row
            ' that falls back on every column turns every option off.
            IncludeFeesInPayment = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IncludeFeesInPayment", Nothing)
            IncludeInvoicesInPayment = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IncludeInvoicesInPayment", Nothing)
            PolledSalesThreshold = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "PolledSalesThreshold", Nothing)
            IncludeInvoiceStepInBA = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IncludeInvoiceStepInBA", Nothing)
        End Sub

    End Class

End Namespace
