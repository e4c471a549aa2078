Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An imported sales item department keyed by a source-system ID.</summary>
    Public Class CustomIDMappedSalesItemDepartmentImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' The source-system key for the department, distinct from SalesItemDeptID.
        ''' </summary>
        Public Property ExternalLinkID As String
        Public Property ImportMapSourceSystemID As Long
        Public Property ImportEntityID As Long
        Public Property SalesItemDept As String
        Public Property Description As String
        Public Property ApplyGST As Boolean
        Public Property SortCode As Integer
        Public Property Status As Integer
        ''' <summary>
        ''' This system's department ID; it stays 0 until a caller sets it.
        ''' </summary>
        Public Property SalesItemDeptID As Long

        ''' <summary>
        ''' Reads six values after the base constructor: three as text, ApplyGST as Boolean, and
        ''' SortCode and Status as Integer; SalesItemDeptID, ImportMapSourceSystemID and
        ''' ImportEntityID are left at 0.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ExternalLinkID = Field(Of String)("ExternalLinkID")
            SalesItemDept = Field(Of String)("SalesItemDept")
            Description = Field(Of String)("Description")
            ApplyGST = Field(Of Boolean)("ApplyGST")
            SortCode = Field(Of Integer)("SortCode")
            Status = Field(Of Integer)("Status")
        End Sub

    End Class

End Namespace
