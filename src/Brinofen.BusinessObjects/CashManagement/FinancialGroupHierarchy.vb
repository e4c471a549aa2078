Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class FinancialGroupHierarchy

        ''' <summary>
        ''' ParentFinancialGroupID is a Short, so its range is -32768 to 32767, narrower than the
        ''' Long FinancialGroupID.
        ''' </summary>
        Public Property ParentFinancialGroupID As Short
        Public Property SortOrder As Integer
        Public Property FinancialGroupID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row through TryGetValueFromReader with Nothing as each fallback; the
        ''' caller must already have advanced the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ParentFinancialGroupID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "ParentFinancialGroupID", Nothing)
            SortOrder = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "SortOrder", Nothing)
            FinancialGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FinancialGroupID", Nothing)
        End Sub

    End Class

End Namespace
