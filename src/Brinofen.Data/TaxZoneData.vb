Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Export tax-zone data. It provides readers for several listings, a scalar existence check,
    ''' and an insert and an update that each send the same ten fields.
    ''' </summary>
    Public Class TaxZoneData

        Public Shared Function qryMMSExportData_CheckTaxZoneExists_Scalar(
            ByVal taxZoneDesc As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt converts the scalar so the caller can test it as a number: Nothing becomes 0,
            ' while DBNull.Value throws InvalidCastException.
            Return CInt(DataUtility.ExecuteScalar("qryMMSExportData_CheckTaxZoneExists", {New SqlParameter("@taxZoneDesc", taxZoneDesc)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSExportData_GetTaxZoneMappingTypes_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes no arguments. The reader is the caller's to dispose.
            Return DataUtility.ExecuteReader("qryMMSExportData_GetTaxZoneMappingTypes", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSExportData_ListTaxZones_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSExportData_ListTaxZones", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSExportData_ListTaxZonesByExportEntityAccSystemItemMapping_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal itemMappingLevel As String,
            ByVal taxMappingTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' itemMappingLevel is a String here but an Integer in the insert and update below, so
            ' these procedures receive nvarchar in one case and int in the other.
            Return DataUtility.ExecuteReader("qryMMSExportData_ListTaxZonesByExportEntityAccSystemItemMapping", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@itemMappingLevel", itemMappingLevel),
                New SqlParameter("@taxMappingTypeID", taxMappingTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSExportData_ListTaxZonesByTaxMappingType_Reader(
            ByVal taxMappingType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' taxMappingType goes out as an int. This is the only filter sent.
            Return DataUtility.ExecuteReader("qryMMSExportData_ListTaxZonesByTaxMappingType", {New SqlParameter("@taxMappingType", taxMappingType)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSExportData_ListTaxZonesByTaxType_Reader(
            ByVal commaSeperatedAttributeDefinitonIDs As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' All the IDs travel as one comma-separated string, for example "3,7,12". Any
            ' splitting of that list happens in the procedure, not here.
            Return DataUtility.ExecuteReader("qryMMSExportData_ListTaxZonesByTaxType", {New SqlParameter("@commaSeperatedAttributeDefinitonIDs", commaSeperatedAttributeDefinitonIDs)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSExportData_TaxZone_Insert(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal itemMappingLevel As Integer,
            ByVal itemMappingID As Long,
            ByVal taxZoneDesc As String,
            ByVal accountName As String,
            ByVal accountNumber As String,
            ByVal taxTypeID As Long,
            ByVal taxRate As Decimal,
            ByVal taxMappingTypeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' All ten values are sent on every call. taxRate keeps its Decimal precision, the Long
            ' IDs go out as bigint, and itemMappingLevel goes out as int.
            Return DataUtility.ExecuteNonQuery("qryMMSExportData_TaxZone_Insert", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@itemMappingLevel", itemMappingLevel),
                New SqlParameter("@itemMappingID", itemMappingID),
                New SqlParameter("@taxZoneDesc", taxZoneDesc),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@taxTypeID", taxTypeID),
                New SqlParameter("@taxRate", taxRate),
                New SqlParameter("@taxMappingTypeID", taxMappingTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSExportData_TaxZone_Update(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal itemMappingLevel As Integer,
            ByVal itemMappingID As Long,
            ByVal taxZoneDesc As String,
            ByVal accountName As String,
            ByVal accountNumber As String,
            ByVal taxTypeID As Long,
            ByVal taxRate As Decimal,
            ByVal taxMappingTypeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes exactly the insert's ten parameters. Nothing in this class chooses between
            ' insert and update, so the caller must decide which procedure to call.
            Return DataUtility.ExecuteNonQuery("qryMMSExportData_TaxZone_Update", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@itemMappingLevel", itemMappingLevel),
                New SqlParameter("@itemMappingID", itemMappingID),
                New SqlParameter("@taxZoneDesc", taxZoneDesc),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@taxTypeID", taxTypeID),
                New SqlParameter("@taxRate", taxRate),
                New SqlParameter("@taxMappingTypeID", taxMappingTypeID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
