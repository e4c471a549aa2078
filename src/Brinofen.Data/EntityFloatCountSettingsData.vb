Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module EntityFloatCountSettingsData

        Public Function qryRENVATECEntityFloatCountSettings_DeleteEntityFloatCountSetting(ByVal floatCountSettingsID As Integer, ByVal entityID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityFloatCountSettings_DeleteEntityFloatCountSetting", {New SqlParameter("@floatCountSettingsID", floatCountSettingsID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECEntityFloatCountSettings_InsertEntityFloatCountSetting(ByVal floatCountSettingsID As Integer, ByVal entityID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityFloatCountSettings_InsertEntityFloatCountSetting", {New SqlParameter("@floatCountSettingsID", floatCountSettingsID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function
    End Module

End Namespace
