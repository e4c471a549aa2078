Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module XSLTManagerDetailsData

        Public Function qryMMSXSLTManagerDetails_Delete(ByVal xSLTManagerDetailsID As Long, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerDetails_Delete", {New SqlParameter("@xSLTManagerDetailsID", xSLTManagerDetailsID)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerDetails_DeleteByXSLTManagerID(ByVal xsltManagerId As Long, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerDetails_DeleteByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerDetails_Insert(ByVal xsltManagerId As Long, ByVal name As String, ByVal type As String, ByVal testValue As String, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerDetails_Insert", {New SqlParameter("@xsltManagerId", xsltManagerId), New SqlParameter("@name", name), New SqlParameter("@type", type), New SqlParameter("@testValue", testValue)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerDetails_ListAllByXSLTManagerID(ByVal xsltManagerId As Long, Optional ByVal tableName As String = "table0", Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSXSLTManagerDetails_ListAllByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerDetails_ListAllByXSLTManagerID_Reader(ByVal xsltManagerId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSXSLTManagerDetails_ListAllByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, Nothing, transaction)
        End Function

        Public Function qryMMSXSLTManagerDetails_Update(ByVal xSLTManagerDetailsID As Long, ByVal name As String, ByVal type As String, ByVal testValue As String, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerDetails_Update", {New SqlParameter("@xSLTManagerDetailsID", xSLTManagerDetailsID), New SqlParameter("@name", name), New SqlParameter("@type", type), New SqlParameter("@testValue", testValue)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerDetails_UpdateValue(ByVal xSLTManagerDetailsID As Long, ByVal testValue As String, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerDetails_UpdateValue", {New SqlParameter("@xSLTManagerDetailsID", xSLTManagerDetailsID), New SqlParameter("@testValue", testValue)}, Nothing, transaction, timeout)
        End Function
    End Module

End Namespace
