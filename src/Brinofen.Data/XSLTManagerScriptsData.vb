Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module XSLTManagerScriptsData

        Public Function qryMMSXSLTManagerScripts_Delete(ByVal xsltManagerScriptId As Long, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerScripts_Delete", {New SqlParameter("@xsltManagerScriptId", xsltManagerScriptId)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerScripts_DeleteByXSLTManagerID(ByVal xsltManagerId As Long, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerScripts_DeleteByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerScripts_Insert(ByVal xsltManagerId As Long, ByVal script As String, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerScripts_Insert", {New SqlParameter("@xsltManagerId", xsltManagerId), New SqlParameter("@script", script)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerScripts_ListAllByXSLTManagerID(ByVal xsltManagerId As Long, Optional ByVal tableName As String = "table0", Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSXSLTManagerScripts_ListAllByXSLTManagerID", {New SqlParameter("@xsltManagerId", xsltManagerId)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerScripts_ListByXSLTManagerScriptID(ByVal xsltManagerScriptId As Long, Optional ByVal tableName As String = "table0", Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSXSLTManagerScripts_ListByXSLTManagerScriptID", {New SqlParameter("@xsltManagerScriptId", xsltManagerScriptId)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSXSLTManagerScripts_Update(ByVal xsltManagerScriptId As Long, ByVal script As String, ByVal headerText As String, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTManagerScripts_Update", {New SqlParameter("@xsltManagerScriptId", xsltManagerScriptId), New SqlParameter("@script", script), New SqlParameter("@headerText", headerText)}, Nothing, transaction, timeout)
        End Function
    End Module

End Namespace
