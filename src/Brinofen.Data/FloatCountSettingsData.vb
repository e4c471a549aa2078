Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module FloatCountSettingsData

        Public Function qryRENVATECFloatCountSettings_GetByDescription_Reader(ByVal floatCountDescription As String, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFloatCountSettings_GetByDescription", {New SqlParameter("@floatCountDescription", floatCountDescription)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFloatCountSettings_GetByID_Reader(ByVal floatCountSettingsID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFloatCountSettings_GetByID", {New SqlParameter("@floatCountSettingsID", floatCountSettingsID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFloatCountSettings_ListByEntityID_Reader(ByVal entityId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFloatCountSettings_ListByEntityID", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function
    End Module

End Namespace
