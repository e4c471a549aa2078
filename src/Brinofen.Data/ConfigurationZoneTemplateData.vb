Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each Shared method forwards its arguments to DataUtility as named SqlParameters, together
    ''' with the optional transaction. Nothing is passed in the slot between the parameter array and
    ''' the transaction.
    ''' </summary>
    Public Class ConfigurationZoneTemplateData

        Public Shared Function qryRENVATECConfigurationZoneTemplate_Delete(
            ByVal configurationZoneTemplateID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Removes one link by its own key; the Integer result is what ExecuteNonQuery reports.
            Return DataUtility.ExecuteNonQuery("qryRENVATECConfigurationZoneTemplate_Delete", {New SqlParameter("@configurationZoneTemplateID", configurationZoneTemplateID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deletes by the zone and template pair rather than by the link's own key, so callers can
        ''' remove a link without first looking up its ID. zoneID is Long and
        ''' configurationTemplateID is Integer, the same types the insert takes.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationZoneTemplate_DeleteByTemplateAndZone(
            ByVal zoneID As Long,
            ByVal configurationTemplateID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECConfigurationZoneTemplate_DeleteByTemplateAndZone", {
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@configurationTemplateID", configurationTemplateID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECConfigurationZoneTemplate_Insert(
            ByVal zoneID As Long,
            ByVal configurationTemplateID As Integer,
            ByRef configurationZoneTemplateID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Follows the same output-parameter pattern as the template insert. The new link key
            ' is read back after the call, and a DBNull output leaves configurationZoneTemplateID
            ' at 0.
            Dim configurationZoneTemplateIDParameter As New SqlParameter("@configurationZoneTemplateID", configurationZoneTemplateID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECConfigurationZoneTemplate_Insert", {
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@configurationTemplateID", configurationTemplateID),
                configurationZoneTemplateIDParameter}, Nothing, transaction)
            configurationZoneTemplateID = If(IsDBNull(configurationZoneTemplateIDParameter.Value), Nothing, configurationZoneTemplateIDParameter.Value)
            Return result
        End Function

        Public Shared Function qryRENVATECConfigurationZoneTemplate_SelectAll_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationZoneTemplate_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the links for one template only. The caller reads and disposes the reader.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationZoneTemplate_SelectByTemplateID_Reader(
            ByVal configurationTemplateID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationZoneTemplate_SelectByTemplateID", {New SqlParameter("@configurationTemplateID", configurationTemplateID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
