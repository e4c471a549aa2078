Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An imported sales item whose store, group, department and category come as source-system IDs mapped to this system's.</summary>
    Public Class CustomIDMappedSalesItemImport
        Inherits ImportRecordBase

        Public Property ExternalLinkID As String
        Public Property ItemCode As String
        Public Property Description As String
        Public Property SalesUnitPrice As Decimal
        ''' <summary>
        ''' The store comes as text from the source; EntityID is not set from it in this class.
        ''' </summary>
        Public Property StoreNumber As String
        ''' <summary>
        ''' Group, department and category arrive as source-system keys; GroupID, SalesItemDeptID
        ''' and SalesCategoryID are not derived from them here.
        ''' </summary>
        Public Property GroupExternalLinkID As String
        Public Property DepartmentExternalLinkID As String
        Public Property CategoryExternalLinkID As String
        Public Property EntityID As Long
        Public Property PollPOSID As Long
        Public Property SalesItemID As Long
        Public Property GroupID As Long
        Public Property SalesItemDeptID As Long
        Public Property SalesCategoryID As Long
        Public Property ImportMapSourceID As Long
        Public Property ImportEntityID As Long
        Public Property ImportCacheKeyExtras As String

        ''' <summary>
        ''' Reads eight values after the base constructor, seven as text and SalesUnitPrice as
        ''' Decimal; every Long ID and ImportCacheKeyExtras keep their defaults (0 and Nothing)
        ''' until a caller sets them.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ExternalLinkID = Field(Of String)("ExternalLinkID")
            ItemCode = Field(Of String)("ItemCode")
            Description = Field(Of String)("Description")
            SalesUnitPrice = Field(Of Decimal)("SalesUnitPrice")
            StoreNumber = Field(Of String)("StoreNumber")
            GroupExternalLinkID = Field(Of String)("GroupExternalLinkID")
            DepartmentExternalLinkID = Field(Of String)("DepartmentExternalLinkID")
            CategoryExternalLinkID = Field(Of String)("CategoryExternalLinkID")
        End Sub

        ''' <summary>
        ''' Widens EntityID to Long?, so the result is never Nothing: an unset EntityID returns 0,
        ''' not an empty value.
        ''' </summary>
        Public Overrides Function GetEntityID() As Long?
            Return EntityID
        End Function

    End Class

End Namespace
