Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the characteristic procedures. Methods ending in _Reader return DataUtility's
    ''' IDataReader, which the caller owns and must dispose. Methods ending in _Scalar return a
    ''' single value, and the rest write through ExecuteNonQuery. Each procedure name is the method
    ''' name without that suffix, and every call leaves the third argument as Nothing and forwards
    ''' the caller's transaction.
    ''' </summary>
    Public Class CharacteristicData

        Public Shared Function qryRENVATECSalesItemCharacteristic_HasValue_Scalar(
            ByVal salesItemID As Long,
            ByVal characteristicValueID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt turns a Nothing result into 0 but throws InvalidCastException on DBNull. The
            ' returned Integer is therefore either the procedure's value or 0 when ExecuteScalar
            ' yields Nothing.
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECSalesItemCharacteristic_HasValue", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@characteristicValueID", characteristicValueID)}, Nothing, transaction))
        End Function

        Public Shared Function qryRENVATECCharacteristicValue_ListByCharacteristicID_Reader(
            ByVal characteristicId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' characteristicId is an Integer here, while the entity-characteristic list takes a
            ' Long. As a result, SqlClient infers int here and bigint there.
            Return DataUtility.ExecuteReader("qryRENVATECCharacteristicValue_ListByCharacteristicID", {New SqlParameter("@characteristicId", characteristicId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECCharacteristicValue_ListByIDs_Reader(
            ByVal characteristicValues As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' characteristicValues travels as one unparsed string parameter, so its format is
            ' whatever the procedure accepts. No splitting or validation of the list happens in
            ' this method.
            Return DataUtility.ExecuteReader("qryRENVATECCharacteristicValue_ListByIDs", {New SqlParameter("@characteristicValues", characteristicValues)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECCharacteristicValue_ListByNameStartingWith_Reader(
            ByVal name As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' name is sent exactly as given, and no wildcard or escaping is added before it
            ' reaches the procedure.
            Return DataUtility.ExecuteReader("qryRENVATECCharacteristicValue_ListByNameStartingWith", {New SqlParameter("@name", name)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECCharacteristic_DeleteAllByType(
            ByVal characteristicType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Passing transaction lets this delete commit or roll back together with other writes
            ' made under the same transaction.
            Return DataUtility.ExecuteNonQuery("qryRENVATECCharacteristic_DeleteAllByType", {New SqlParameter("@characteristicType", characteristicType)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECCharacteristic_GetByCharacteristicValueID_Reader(
            ByVal characteristicValueId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' characteristicValueId is an Integer, which matches the characteristicValueID type
            ' taken by the three insert methods below.
            Return DataUtility.ExecuteReader("qryRENVATECCharacteristic_GetByCharacteristicValueID", {New SqlParameter("@characteristicValueId", characteristicValueId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECCharacteristic_GetIDByName_Scalar(
            ByVal name As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' Unlike the HasValue wrapper, this method returns the raw Object without conversion.
            ' The caller must therefore handle Nothing or DBNull itself before treating the result
            ' as an ID.
            Return DataUtility.ExecuteScalar("qryRENVATECCharacteristic_GetIDByName", {New SqlParameter("@name", name)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECEntityCharacteristic_ListByCharacteristicID_Reader(
            ByVal characteristicId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes a Long characteristicId, so the parameter is inferred as bigint, unlike the
            ' Integer used by the value-list reader.
            Return DataUtility.ExecuteReader("qryRENVATECEntityCharacteristic_ListByCharacteristicID", {New SqlParameter("@characteristicId", characteristicId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSalesItemCharacteristic_DeleteBySalesItemID(
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' When this is paired with qryRENVATECSalesItemCharacteristic_Insert to replace an
            ' item's links, passing the same transaction to both lets the delete and the inserts
            ' commit or roll back together.
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemCharacteristic_DeleteBySalesItemID", {New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSalesItemCharacteristic_Insert(
            ByVal salesItemID As Long,
            ByVal characteristicValueID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Each call sends one salesItemID/characteristicValueID pair, so linking several
            ' values takes one call per value.
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemCharacteristic_Insert", {New SqlParameter("@salesItemID", salesItemID), New SqlParameter("@characteristicValueID", characteristicValueID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECEntityCharacteristic_DeleteByEntityID(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Works as the entity counterpart of the sales-item delete, and the same
            ' shared-transaction pairing applies with qryRENVATECEntityCharacteristic_Insert.
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityCharacteristic_DeleteByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECEntityCharacteristic_Insert(
            ByVal entityID As Long,
            ByVal characteristicValueID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends one entityID/characteristicValueID pair per call. entityID is inferred as
            ' bigint and the value ID as int.
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityCharacteristic_Insert", {New SqlParameter("@entityID", entityID), New SqlParameter("@characteristicValueID", characteristicValueID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECItemCharacteristic_DeleteByItemID(
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Works as the item counterpart of the two deletes above, and pairs with
            ' qryRENVATECItemCharacteristic_Insert under one transaction in the same way.
            Return DataUtility.ExecuteNonQuery("qryRENVATECItemCharacteristic_DeleteByItemID", {New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECItemCharacteristic_Insert(
            ByVal itemID As Long,
            ByVal characteristicValueID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends one itemID/characteristicValueID pair per call. itemID is a Long while
            ' characteristicValueID is an Integer, as in the other link inserts.
            Return DataUtility.ExecuteNonQuery("qryRENVATECItemCharacteristic_Insert", {New SqlParameter("@itemID", itemID), New SqlParameter("@characteristicValueID", characteristicValueID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
