Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class FinancialGroupMember

        Public Property FinancialGroupMemberID As Short
        Public Property FinancialGroupID As Short
        ''' <summary>
        ''' A raw Byte, so 0 to 255; no enum is applied to it here.
        ''' </summary>
        Public Property CalculationOptionEnum As Byte
        Public Property PettyCashTypeID As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row through ReadField by column name, so the caller must call
        ''' Read first; the member and group IDs are Short here.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            FinancialGroupMemberID = ReadField(reader, "FinancialGroupMemberID")
            FinancialGroupID = ReadField(reader, "FinancialGroupID")
            CalculationOptionEnum = ReadField(reader, "CalculationOptionEnum")
            PettyCashTypeID = ReadField(reader, "PettyCashTypeID")
        End Sub

    End Class

End Namespace
