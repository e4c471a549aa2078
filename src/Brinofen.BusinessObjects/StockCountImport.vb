Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An imported stock count: the store, when it applies, its type, who counted, and the item lines.</summary>
    Public Class StockCountImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property EntityID As Long
        Public Property StockCountApplyDateTime As DateTime
        Public Property StockCountType As String
        Public Property StockCountTypeID As Integer
        Public Property ClerkName As String
        Public Property ClerkID As Long
        ''' <summary>
        ''' Starts as an empty list, so the dictionary constructor can add lines to it straight
        ''' away.
        ''' </summary>
        Public Property StockCountItems As New StockCountItemImportList

        ''' <summary>
        ''' The base class keeps the imported values, and Field and Records read from them. The
        ''' clerk name is read from the OperatorName key. Each StockCountItem record becomes one
        ''' line, in record order. EntityID, StockCountTypeID and ClerkID are not read here and stay
        ''' 0.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            StockCountApplyDateTime = Field(Of DateTime)("StockCountApplyDateTime")
            StockCountType = Field(Of String)("StockCountType")
            ClerkName = Field(Of String)("OperatorName")
            For Each item As Dictionary(Of String, Object) In Records("StockCountItem")
                StockCountItems.Add(New StockCountItemImport(item))
            Next
        End Sub

        ''' <summary>
        ''' Builds a count in code instead of from imported values. The caller's list object itself
        ''' becomes StockCountItems, so later changes the caller makes to that list show up here
        ''' too.
        ''' </summary>
        Public Sub New(ByVal storeNumber As String, ByVal stockCountApplyDateTime As DateTime, ByVal stockCountType As String, ByVal stockCountItems As StockCountItemImportList)
            MyBase.New(Empty)
            Me.StoreNumber = storeNumber
            Me.StockCountApplyDateTime = stockCountApplyDateTime
            Me.StockCountType = stockCountType
            Me.StockCountItems = stockCountItems
        End Sub

    End Class

End Namespace
