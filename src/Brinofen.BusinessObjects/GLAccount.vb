Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class GLAccount

        ''' <summary>
        ''' Integer, while EntityID is Long.
        ''' </summary>
        Public Property LedgerChartOfAccountsID As Integer
        Public Property EntityID As Long
        Public Property GLAccountNumber As String
        Public Property GLAccountName As String
        Public Property GLAccountDescription As String
        Public Property GLAccountUse As String
        Public Property GLAccountType As String
        ''' <summary>
        ''' GLAccountType and GLBalanceType are held as free text, not as enums.
        ''' </summary>
        Public Property GLBalanceType As String
        Public Property GLAccountBalance As Decimal
        Public Property GLOtherNotes As String
        Public Property MXSortOrder As Integer
        Public Property MXAccountUsage As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row; GLAccountList calls Read before each one.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ' Unlike the other reader constructors, every column goes through ReadField with no
            ' explicit type or fallback. Its result is converted to each property's type on
            ' assignment, so a value that cannot convert fails at that assignment.
            LedgerChartOfAccountsID = ReadField(reader, "LedgerChartOfAccountsID")
            EntityID = ReadField(reader, "EntityID")
            GLAccountNumber = ReadField(reader, "GLAccountNumber")
            GLAccountName = ReadField(reader, "GLAccountName")
            GLAccountDescription = ReadField(reader, "GLAccountDescription")
            GLAccountUse = ReadField(reader, "GLAccountUse")
            GLAccountType = ReadField(reader, "GLAccountType")
            GLBalanceType = ReadField(reader, "GLBalanceType")
            GLAccountBalance = ReadField(reader, "GLAccountBalance")
            GLOtherNotes = ReadField(reader, "GLOtherNotes")
            MXSortOrder = ReadField(reader, "MXSortOrder")
            MXAccountUsage = ReadField(reader, "MXAccountUsage")
        End Sub

    End Class

End Namespace
