Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An imported allocation of a vendor item to a store for a period.</summary>
    Public Class AllocationImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        ''' <summary>
        ''' The constructor does not read it; it stays 0 until a caller sets it.
        ''' </summary>
        Public Property EntityId As Long
        Public Property VendorItemCode As String
        Public Property AllocationQuantity As Double
        Public Property AllocationFrequency As Integer
        Public Property AllocationStart As Date
        Public Property AllocationEnd As Date

        ''' <summary>
        ''' The base constructor runs first with the raw values. Each property is then read by key
        ''' through Field(Of T).
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            VendorItemCode = Field(Of String)("VendorItemCode")
            AllocationQuantity = Field(Of Double)("AllocationQuantity")
            AllocationFrequency = Field(Of Integer)("AllocationFrequency")
            AllocationStart = Field(Of Date)("AllocationStart")
            AllocationEnd = Field(Of Date)("AllocationEnd")
        End Sub

        ''' <summary>
        ''' Returns EntityId as it is, so the result is never Nothing, and 0 while unset.
        ''' </summary>
        Public Overrides Function GetEntityID() As Long?
            Return EntityId
        End Function

    End Class

End Namespace
