' Adds, lists, updates and deletes general-ledger account code rows by delegating to the data
' layer. Integer-returning methods start from -1 and keep it when a call fails and the error is
' swallowed. Exceptions go through the "Service Policy" handler, except that AddBlank and Update
' catch SqlException themselves and return -1 without consulting the policy. SelectDefault returns
' Nothing unless the loaded DataSet passes ServicesUtility.DataSetValid.
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
'''  Business class for Brinofen.BusinessObjects.GLAccountCode object
''' </summary>
Public Class GLAccountCodeService

#Region "Public Methods"

    ''' <summary>
    ''' Adds a blank row for a GlAccountCode
    ''' </summary>
    Public Shared Function AddBlank() As Integer

        Dim returnValue As Integer = -1

        Try
            ' A SqlException here never reaches the exception policy; the caller sees only -1 and
            ' cannot tell a database error from other failures the policy swallows.
            returnValue = Brinofen.Data.GlAccountCodesData.qryMMSGLAccountCodes_InsertBlank(Nothing, 0, False)

        Catch ex As System.Data.SqlClient.SqlException

            returnValue = -1

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue

    End Function

    ''' <summary>
    ''' Selects a default dataset of all GLAccountCodes
    ''' </summary>
    ''' <returns>All GLAccountCodes</returns>
    Public Shared Function SelectDefault() As DataSet

        Dim returnDataSet As DataSet
        Dim initDataSet As DataSet = Nothing

        Try
            ' The result table is named "table0"; if this call fails and the policy does not
            ' rethrow, initDataSet stays Nothing and the validity check below decides the result.
            initDataSet = Brinofen.Data.GlAccountCodesData.qryMMSGLAccountCodes_SelectDefault("table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Callers get either a DataSet that passed the check or Nothing, never one that failed it.
        If ServicesUtility.DataSetValid(initDataSet) Then
            returnDataSet = initDataSet
        Else
            returnDataSet = Nothing
        End If

        Return returnDataSet

    End Function

    Public Shared Function Delete(ByVal ledgerChartOfAccountsID As Integer) As Integer

        Dim returnValue As Integer = -1

        Try
            ' Unlike in AddBlank and Update, a SqlException here goes through the exception
            ' policy, which may rethrow it.
            returnValue = Brinofen.Data.GlAccountCodesData.qryMMSGLAccountCodes_Delete(ledgerChartOfAccountsID, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue

    End Function

    Public Shared Function Update(ByVal ledgerChartOfAccountsID As Integer, _
                                    ByVal gLAccountNumber As String, _
                                    ByVal gLAccountName As String, _
                                    ByVal gLAccountDescription As String, _
                                    ByVal gLAccountUse As String, _
                                    ByVal gLAccountType As String, _
                                    ByVal gLBalanceType As String, _
                                    ByVal gLAccountBalance As Decimal, _
                                    ByVal gLOtherNotes As String, _
                                    ByVal mXSortOrder As Integer, _
                                    ByVal mXAccountUsage As Integer) As Integer

        Dim returnValue As Integer = -1

        Try
            ' Arguments follow this method's parameter order, then the same fixed trailing values
            ' that the other data calls in this class pass.
            returnValue = Brinofen.Data.GlAccountCodesData.qryMMSGLAccountCodes_Update( _
                ledgerChartOfAccountsID, _
                gLAccountNumber, _
                gLAccountName, _
                gLAccountDescription, _
                gLAccountUse, _
                gLAccountType, _
                gLBalanceType, _
                gLAccountBalance, _
                gLOtherNotes, _
                mXSortOrder, _
                mXAccountUsage, _
                Nothing, _
                0, _
                False)

        Catch ex As System.Data.SqlClient.SqlException

            returnValue = -1

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue

    End Function

#End Region

End Class
