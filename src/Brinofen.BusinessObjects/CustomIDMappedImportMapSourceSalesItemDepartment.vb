Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceSalesItemDepartment

        Public Property ImportEntityID As Long
        Public Property ImportMapSourceID As Long
        ''' <summary>
        ''' SourceDepartmentID is the source system's department ID as text, and SalesItemDeptID is
        ''' the numeric department ID that it maps to.
        ''' </summary>
        Public Property SalesItemDeptID As Long
        Public Property SourceDepartmentID As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads all four mapping fields from the current row by column name, so the record must
        ''' already be positioned on a row.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ImportEntityID = ReadField(record, "ImportEntityID")
            ImportMapSourceID = ReadField(record, "ImportMapSourceID")
            SalesItemDeptID = ReadField(record, "SalesItemDeptID")
            SourceDepartmentID = ReadField(record, "SourceDepartmentID")
        End Sub
    End Class

End Namespace
