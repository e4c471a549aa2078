Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class CharacteristicData

        Public Shared Function qryRENVATECSalesItemCharacteristic_HasValue_Scalar(
            ByVal salesItemID As Long,
            ByVal characteristicValueID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            Return CBool(DataUtility.ExecuteScalar("qryRENVATECSalesItemCharacteristic_HasValue", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@characteristicValueID", characteristicValueID)}, Nothing, transaction))
        End Function
    End Class

End Namespace
