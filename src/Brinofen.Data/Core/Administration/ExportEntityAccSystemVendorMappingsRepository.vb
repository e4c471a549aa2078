Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    Public Class ExportEntityAccSystemVendorMappingsRepository

        Public Shared Function GetByExportEntityIDAndAccSystemIDVendorId_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal vendorID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Looks up one vendor's mapping with three Long keys sent as BigInt and returns the
            ' reader open, leaving disposal to the caller.
            Return DataUtility.ExecuteReader("GetByExportEntityIDAndAccSystemIDVendorId", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@vendorID", vendorID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
