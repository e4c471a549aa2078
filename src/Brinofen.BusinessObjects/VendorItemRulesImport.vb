Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An order guide rule of a vendor item: included in or excluded from the order guide of a store or of a zone's stores, from a start to an end date.</summary>
    Public Class VendorItemRulesImport
        Inherits ImportRecordBase

        Public Property VendorCode As String
        Public Property VendorItemCode As String
        Public Property StoreNumber As String
        Public Property Zone As String
        Public Property Excluded As Boolean
        Public Property StartDate As Date
        Public Property EndDate As Date
        Public Property VendorID As Long
        Public Property EntityID As Long
        Public Property ZoneID As Long

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            VendorCode = Field(Of String)("VendorCode")
            VendorItemCode = Field(Of String)("VendorItemCode")
            StoreNumber = Field(Of String)("StoreNumber")
            Zone = Field(Of String)("Zone")
            Excluded = Field(Of Boolean)("Excluded")
            StartDate = Field(Of Date)("StartDate")
            EndDate = Field(Of Date)("EndDate")
        End Sub

    End Class

End Namespace
