Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.QUAREBEX.BusinessObjects

    Public Class QUAREBEXOnAccountSalesImport
        Inherits ImportRecordBase

        Public Property EntityID As Long
        Public Property LOCATION_NUM As Integer
        Public Property TRANSACTION_ID As String
        Public Property CUSTOMER_ID As String
        Public Property CUSTOMER_NAME As String
        Public Property CASHIER_NAME As String
        Public Property SHIFT As String
        ''' <summary>
        ''' BUSINESS_DATE and all amounts and flags below are held as the text read, not as Date,
        ''' Decimal or Boolean.
        ''' </summary>
        Public Property BUSINESS_DATE As String
        Public Property INVOICE_NUM As String
        Public Property SALE_AMT As String
        Public Property SALES_TAX As String
        Public Property ALLOCATED As String
        Public Property UNCOLLECTIBLE As String
        Public Property OUTSIDE_SALE_TYPE As String
        Public Property TAXEXEMPT_SALE_TYPE As String

        ''' <summary>
        ''' Passes Empty to the base and fills no property, leaving each one at its type's default.
        ''' </summary>
        Public Sub New()
            MyBase.New(Empty)
        End Sub

        ''' <summary>
        ''' Fills every property from the dictionary entry of the same name. Only EntityID (Long)
        ''' and LOCATION_NUM (Integer) are converted to numbers.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            EntityID = Field(Of Long)("EntityID")
            LOCATION_NUM = Field(Of Integer)("LOCATION_NUM")
            TRANSACTION_ID = Field(Of String)("TRANSACTION_ID")
            CUSTOMER_ID = Field(Of String)("CUSTOMER_ID")
            CUSTOMER_NAME = Field(Of String)("CUSTOMER_NAME")
            CASHIER_NAME = Field(Of String)("CASHIER_NAME")
            SHIFT = Field(Of String)("SHIFT")
            BUSINESS_DATE = Field(Of String)("BUSINESS_DATE")
            INVOICE_NUM = Field(Of String)("INVOICE_NUM")
            SALE_AMT = Field(Of String)("SALE_AMT")
            SALES_TAX = Field(Of String)("SALES_TAX")
            ALLOCATED = Field(Of String)("ALLOCATED")
            UNCOLLECTIBLE = Field(Of String)("UNCOLLECTIBLE")
            OUTSIDE_SALE_TYPE = Field(Of String)("OUTSIDE_SALE_TYPE")
            TAXEXEMPT_SALE_TYPE = Field(Of String)("TAXEXEMPT_SALE_TYPE")
        End Sub

    End Class

End Namespace
