Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module ZoneContactData

        Public Function qryMMSZoneContact_ByEntityContactTypeId_Reader(ByVal contactTypeId As Integer, ByVal entityId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSZoneContact_ByEntityContactTypeId", {New SqlParameter("@contactTypeId", contactTypeId), New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Function qryMMSZoneContact_ByEntityListContactTypeId_Reader(ByVal contactTypeId As Integer, ByVal splitIds As Object, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSZoneContact_ByEntityListContactTypeId", {New SqlParameter("@contactTypeId", contactTypeId), New SqlParameter("@splitIds", splitIds)}, Nothing, transaction)
        End Function

        Public Function qryMMSZoneContact_CheckExists_Scalar(ByVal contactId As Long, ByVal zoneId As Integer, ByVal contactTypeID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSZoneContact_CheckExists", {New SqlParameter("@contactId", contactId), New SqlParameter("@zoneId", zoneId), New SqlParameter("@contactTypeID", contactTypeID)}, Nothing, transaction))
        End Function

        Public Function qryMMSZoneContact_Delete(ByVal zoneId As Object, ByVal contactID As Object, ByVal contactTypeID As Object, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSZoneContact_Delete", {New SqlParameter("@zoneId", zoneId), New SqlParameter("@contactID", contactID), New SqlParameter("@contactTypeID", contactTypeID)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSZoneContact_Insert(ByVal zoneId As Object, ByVal contactID As Object, ByVal contactTypeID As Object, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSZoneContact_Insert", {New SqlParameter("@zoneId", zoneId), New SqlParameter("@contactID", contactID), New SqlParameter("@contactTypeID", contactTypeID)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSZoneContact_SelectByContactId_Reader(ByVal contactId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSZoneContact_SelectByContactId", {New SqlParameter("@contactId", contactId)}, Nothing, transaction)
        End Function
    End Module

End Namespace
