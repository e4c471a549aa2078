Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.FuelManagement

    ''' <summary>
    ''' Static wrappers for tank dip data; each passes its optional transaction straight to
    ''' DataUtility, so callers can group these calls with others in one transaction.
    ''' </summary>
    Public Class EntityFuelTankReconRepository

        ''' <summary>
        ''' Returns the scalar uncast as Object, so the caller must test for Nothing or DBNull
        ''' before converting it.
        ''' </summary>
        Public Shared Function GetTankDipStatus_Scalar(ByVal entityID As Long, ByVal businessDay As Date, ByVal entityTankID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("GetTankDipStatus", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@entityTankID", entityTankID)}, Nothing, transaction)
        End Function

        Public Shared Function DeleteByDipEventID(ByVal dipEventID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("DeleteByDipEventID", {New SqlParameter("@dipEventID", dipEventID)}, Nothing, transaction)
        End Function

    End Class

End Namespace
