Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One waste record for a sales item at an entity. It carries the item's code, description and
    ''' sales category alongside the waste quantity and cost.
    ''' </summary>
    Public Class TransactionWaste

        Public Property TransactionWasteID As Long
        Public Property SalesItemID As Long
        Public Property EntityID As Long
        Public Property FiscalYear As String
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property PeriodNo As Integer
        Public Property Qty As Double
        Public Property WasteDate As DateTime
        Public Property WasteCost As Decimal
        Public Property TransactionSummaryID As Long
        ''' <summary>
        ''' Brackets let the keyword Type serve as a property name; after a dot, callers can write
        ''' it without them.
        ''' </summary>
        Public Property [Type] As String
        Public Property Source As String
        Public Property CreateDate As DateTime
        Public Property ItemCode As String
        Public Property Description As String
        Public Property SalesCategoryID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each property is filled through ReadField from the current row's column of the same
        ''' name, and the result is converted to the property's type on assignment. Nothing here
        ''' calls Read, so the caller positions the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionWasteID = ReadField(reader, "TransactionWasteID")
            SalesItemID = ReadField(reader, "SalesItemID")
            EntityID = ReadField(reader, "EntityID")
            FiscalYear = ReadField(reader, "FiscalYear")
            StartDate = ReadField(reader, "StartDate")
            EndDate = ReadField(reader, "EndDate")
            PeriodNo = ReadField(reader, "PeriodNo")
            ' Qty is a Double while WasteCost is a Decimal, so quantities carry binary
            ' floating-point rounding and costs do not.
            Qty = ReadField(reader, "Qty")
            WasteDate = ReadField(reader, "WasteDate")
            WasteCost = ReadField(reader, "WasteCost")
            TransactionSummaryID = ReadField(reader, "TransactionSummaryID")
            [Type] = ReadField(reader, "Type")
            Source = ReadField(reader, "Source")
            CreateDate = ReadField(reader, "CreateDate")
            ItemCode = ReadField(reader, "ItemCode")
            Description = ReadField(reader, "Description")
            SalesCategoryID = ReadField(reader, "SalesCategoryID")
        End Sub

    End Class

    Public Class TransactionWasteList
        Inherits List(Of TransactionWaste)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one TransactionWaste per remaining row, in reader order. An empty result gives an
        ''' empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionWaste(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
