Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class UnitData

        Public Shared Function qryRENVATECUnit_Delete(ByVal unitID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECUnit_Delete", {New SqlParameter("@unitID", unitID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECUnit_GetByFromTo(
            ByVal unitFrom As String,
            ByVal unitTo As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECUnit_GetByFromTo", {New SqlParameter("@unitFrom", unitFrom), New SqlParameter("@unitTo", unitTo)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECUnit_GetConversion_Scalar(
            ByVal fromUnit As String,
            ByVal toUnit As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Double?
            Dim value As Object = DataUtility.ExecuteScalar("qryRENVATECUnit_GetConversion", {New SqlParameter("@fromUnit", fromUnit), New SqlParameter("@toUnit", toUnit)}, Nothing, transaction)
            Return If(value Is Nothing OrElse IsDBNull(value), Nothing, CType(CDbl(value), Double?))
        End Function

        Public Shared Function qryRENVATECUnit_Insert(
            ByVal sFromUnit_cd As String,
            ByVal sToUnit_cd As String,
            ByVal fConversionRate As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECUnit_Insert", {
                New SqlParameter("@sFromUnit_cd", sFromUnit_cd),
                New SqlParameter("@sToUnit_cd", sToUnit_cd),
                New SqlParameter("@fConversionRate", fConversionRate)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECUnit_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECUnit_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECUnit_ListByFromUnitAndToUnit_Reader(
            ByVal unitFrom As String,
            ByVal unitTo As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECUnit_ListByFromUnitAndToUnit", {New SqlParameter("@unitFrom", unitFrom), New SqlParameter("@unitTo", unitTo)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECUnit_ListByUnit(
            ByVal unit As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECUnit_ListByUnit", {New SqlParameter("@unit", unit)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECUnit_Update(
            ByVal sUnitID As Long,
            ByVal fConversionRate As Double,
            ByVal fRoundTo_qty As Double,
            ByVal mRoundTo_amt As Double,
            ByVal sRemark As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECUnit_Update", {
                New SqlParameter("@sUnitID", sUnitID),
                New SqlParameter("@fConversionRate", fConversionRate),
                New SqlParameter("@fRoundTo_qty", fRoundTo_qty),
                New SqlParameter("@mRoundTo_amt", mRoundTo_amt),
                New SqlParameter("@sRemark", sRemark)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECUnit_ValidUnitsForItem(
            ByVal itemID As Long,
            ByVal itemType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECUnit_ValidUnitsForItem", {New SqlParameter("@itemID", itemID), New SqlParameter("@itemType", itemType)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
