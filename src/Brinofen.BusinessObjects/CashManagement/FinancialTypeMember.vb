Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class FinancialTypeMember

        Public Property SortOrder As Short
        Public Property OperationEnum As String
        Public Property Active As Boolean
        Public Property Status As String
        Public Property FunctionEnum As String
        Public Property ZoneID As Long
        Public Property FinancialTypeMemberID As Long
        Public Property FinancialTypeID As Long
        Public Property FinancialGroupID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            SortOrder = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "SortOrder", Nothing)
            OperationEnum = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OperationEnum", Nothing)
            Active = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Active", Nothing)
            Status = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Status", Nothing)
            FunctionEnum = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FunctionEnum", Nothing)
            ZoneID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ZoneID", Nothing)
            FinancialTypeMemberID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FinancialTypeMemberID", Nothing)
            FinancialTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FinancialTypeID", Nothing)
            FinancialGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FinancialGroupID", Nothing)
        End Sub

    End Class

End Namespace
