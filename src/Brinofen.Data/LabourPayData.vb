Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Keeps no state between calls. Every argument is strongly typed, so none of these wrappers
    ''' can send SQL NULL.
    ''' </summary>
    Public Class LabourPayData

        ''' <summary>
        ''' Each value's SQL type is inferred from its .NET type. tradingDay becomes a SQL datetime,
        ''' so DateTime.MinValue is outside its range and fails when the command runs. The Integer
        ''' returned is DataUtility.ExecuteNonQuery's result, unchanged.
        ''' </summary>
        Public Shared Function qryMMSLabourPay_UpdateLabourPay(
            ByVal entityId As Long,
            ByVal tradingDay As DateTime,
            ByVal employeeId As Long,
            ByVal jobId As Long,
            ByVal actualCost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSLabourPay_UpdateLabourPay", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@tradingDay", tradingDay),
                New SqlParameter("@employeeId", employeeId),
                New SqlParameter("@jobId", jobId),
                New SqlParameter("@actualCost", actualCost)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLabourPayAllocation_SumHoursByEntity_Scalar(
            ByVal entityId As Long,
            ByVal tradingStartDate As DateTime,
            ByVal tradingEndDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Double
            ' CDbl turns a Nothing scalar into 0 but raises InvalidCastException on DBNull. A
            ' returned Decimal such as 7.5 comes back as the Double 7.5.
            Return CDbl(DataUtility.ExecuteScalar("qryRENVATECLabourPayAllocation_SumHoursByEntity", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@tradingStartDate", tradingStartDate),
                New SqlParameter("@tradingEndDate", tradingEndDate)}, Nothing, transaction))
        End Function
    End Class

End Namespace
