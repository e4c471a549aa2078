Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.FuelManagement

    ''' <summary>
    ''' Shared wrappers for the fuel pump reconciliation procedures; each forwards the optional
    ''' transaction, so deletes, counts and authorisation can run as one unit.
    ''' </summary>
    Public Class EntityFuelPumpReconRepository

        Public Shared Function AuthoriseMeterReading(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal status As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' status is Boolean, which SqlClient sends as a bit parameter.
            Return DataUtility.ExecuteNonQuery("AuthoriseMeterReading", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@status", status)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deletes by pump ID; the Integer returned is DataUtility's ExecuteNonQuery result.
        ''' </summary>
        Public Shared Function DeleteByEntityPumpID(ByVal entityPumpID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("DeleteByEntityPumpID", {New SqlParameter("@entityPumpID", entityPumpID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same pattern, keyed by tank ID.
        ''' </summary>
        Public Shared Function DeleteByEntityTankID(ByVal entityTankID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("DeleteByEntityTankID", {New SqlParameter("@entityTankID", entityTankID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This method and DeleteByReadingEventID both take a dipEventID but call different
        ''' procedures, so the choice of method, not the ID, decides which procedure runs.
        ''' </summary>
        Public Shared Function DeleteByManualReadingEventID(
            ByVal dipEventID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("DeleteByManualReadingEventID", {New SqlParameter("@dipEventID", dipEventID)}, Nothing, transaction)
        End Function

        Public Shared Function DeleteByReadingEventID(ByVal dipEventID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("DeleteByReadingEventID", {New SqlParameter("@dipEventID", dipEventID)}, Nothing, transaction)
        End Function

        Public Shared Function GetCountofAuthorised_Scalar(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt converts the scalar: a numeric count converts directly, a Nothing result
            ' becomes 0, and a DBNull result makes CInt throw.
            Return CInt(DataUtility.ExecuteScalar("GetCountofAuthorised", {New SqlParameter("@entityID", entityID), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction))
        End Function

        Public Shared Function GetCountofUnauthorised_Scalar(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Mirrors GetCountofAuthorised_Scalar using the unauthorised procedure, with the same
            ' CInt conversion rules.
            Return CInt(DataUtility.ExecuteScalar("GetCountofUnauthorised", {New SqlParameter("@entityID", entityID), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Narrows the reconciliation to one pump by entityPumpID; the caller must dispose the
        ''' returned reader.
        ''' </summary>
        Public Shared Function GetPumpRecon_Reader(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal entityPumpID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("GetPumpRecon", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@entityPumpID", entityPumpID)}, Nothing, transaction)
        End Function

        Public Shared Function GetVarianceOverLimitCount_Scalar(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            ByVal limit As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' limit is Decimal and is sent as a decimal parameter; the procedure decides how
            ' variances compare with it, and the count comes back through CInt.
            Return CInt(DataUtility.ExecuteScalar("GetVarianceOverLimitCount", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@limit", limit)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Lists reconciliation rows for the entity and day without a pump ID, unlike
        ''' GetPumpRecon_Reader; the caller must dispose the reader.
        ''' </summary>
        Public Shared Function qryRENVATECEntityFuelPumpRecon_ListPumpReconsiliation_Reader(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECEntityFuelPumpRecon_ListPumpReconsiliation", {New SqlParameter("@entityID", entityID), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function
    End Class

End Namespace
