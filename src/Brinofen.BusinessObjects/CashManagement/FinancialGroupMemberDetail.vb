Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.CashManagement

    ''' <summary>
    ''' One row of financial group member detail. The parameterless constructor leaves every
    ''' property at its default; the reader constructor fills the properties from the current row of
    ''' a data reader.
    ''' </summary>
    Public Class FinancialGroupMemberDetail

        Public Property FinancialGroupMemberID As Long
        Public Property FinancialGroupID As Long
        Public Property CalculationOptionEnum As String
        Public Property FinancialGroupMemberCategoryID As Long
        Public Property FinancialGroupMemberTypeID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the row the reader is already on and never calls Read itself. Each column is
        ''' fetched by name, so renaming a query column means changing the string here too.
        ''' CalculationOptionEnum stays a String and is not converted.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            FinancialGroupMemberID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FinancialGroupMemberID", Nothing)
            FinancialGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FinancialGroupID", Nothing)
            CalculationOptionEnum = MxDataUtility.TryGetValueFromReader(Of String)(reader, "CalculationOptionEnum", Nothing)
            FinancialGroupMemberCategoryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FinancialGroupMemberCategoryID", Nothing)
            FinancialGroupMemberTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FinancialGroupMemberTypeID", Nothing)
        End Sub

    End Class

End Namespace
