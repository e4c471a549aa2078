Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.CashManagement

    ''' <summary>
    ''' A financial type member row. Its IDs are Short and its operation, status and function codes
    ''' are Byte, so values outside those ranges cannot be held.
    ''' </summary>
    Public Class FinancialTypeMember

        Public Property SortOrder As Short
        Public Property OperationEnum As Byte
        Public Property Active As Boolean
        Public Property Status As Byte
        Public Property FunctionEnum As Byte
        Public Property ZoneID As Integer
        Public Property FinancialTypeMemberID As Short
        Public Property FinancialTypeID As Short
        ''' <summary>
        ''' FinancialGroupID is Short here but Long in FinancialGroupMemberDetail. Converting a
        ''' value from there into this property with CType throws OverflowException above 32,767.
        ''' </summary>
        Public Property FinancialGroupID As Short

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row by column name into each property, using the property's
        ''' own type, so the caller must already have called Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            SortOrder = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "SortOrder", Nothing)
            OperationEnum = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "OperationEnum", Nothing)
            Active = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Active", Nothing)
            Status = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "Status", Nothing)
            FunctionEnum = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "FunctionEnum", Nothing)
            ZoneID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ZoneID", Nothing)
            FinancialTypeMemberID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "FinancialTypeMemberID", Nothing)
            FinancialTypeID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "FinancialTypeID", Nothing)
            FinancialGroupID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "FinancialGroupID", Nothing)
        End Sub

    End Class

End Namespace
