Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One imported vendor row, with every field kept as a string exactly as the import supplied
    ''' it.
    ''' </summary>
    Public Class VendorImport
        Inherits ImportRecordBase

        Public Property VendorCode As String
        Public Property VendorName As String
        Public Property PhoneNumber As String
        Public Property FaxNumber As String
        Public Property ContactName As String
        Public Property OrdersEmail As String
        Public Property Relationship As String
        Public Property VendorType As String
        Public Property Rating As String
        Public Property VendorNumber As String

        ''' <summary>
        ''' The base constructor runs first, as VB requires, so the values dictionary reaches
        ''' ImportRecordBase before any Field(Of String) call. Each of the ten properties is then
        ''' filled from the key that matches its own name, so renaming a property does not change
        ''' the key it reads.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            VendorCode = Field(Of String)("VendorCode")
            VendorName = Field(Of String)("VendorName")
            PhoneNumber = Field(Of String)("PhoneNumber")
            FaxNumber = Field(Of String)("FaxNumber")
            ContactName = Field(Of String)("ContactName")
            OrdersEmail = Field(Of String)("OrdersEmail")
            Relationship = Field(Of String)("Relationship")
            VendorType = Field(Of String)("VendorType")
            Rating = Field(Of String)("Rating")
            VendorNumber = Field(Of String)("VendorNumber")
        End Sub

    End Class

End Namespace
