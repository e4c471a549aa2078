Namespace Global.Brinofen.BusinessObjects

    Public Class EntityItemActivationImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' Nullable, like MinLevel and AverageCost, and read as such, so it can hold no value
        ''' rather than 0.
        ''' </summary>
        Public Property OnHandQuantity As Decimal?
        Public Property Item As Item
        Public Property StoreNumber As String
        Public Property ActivationDate As DateTime
        Public Property MinLevel As Double?
        Public Property EntityItem As EntityItem
        Public Property EntityID As Long
        Public Property AverageCost As Decimal?
        Public Property ItemCode As String
        ''' <summary>
        ''' The base constructor receives the values first; then six fields are read by key through
        ''' Field. Item, EntityItem and EntityID are not set here and stay Nothing or 0 until
        ''' assigned.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            OnHandQuantity = Field(Of Decimal?)("OnHandQuantity")
            StoreNumber = Field(Of String)("StoreNumber")
            ActivationDate = Field(Of DateTime)("ActivationDate")
            MinLevel = Field(Of Double?)("MinLevel")
            AverageCost = Field(Of Decimal?)("AverageCost")
            ItemCode = Field(Of String)("ItemCode")
        End Sub

    End Class

End Namespace
