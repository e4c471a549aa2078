Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Core.ServerManager

    ''' <summary>
    ''' Offers three reader variants over the same records: all of them, those for one
    ''' webServiceType string, and one by its Integer ID.
    ''' </summary>
    Public Class TaskXSLTWebServiceRepository

        ''' <summary>
        ''' Each reader method here passes Nothing as the connection and forwards only the
        ''' transaction. The returned reader is still open, so the caller must dispose it.
        ''' </summary>
        Public Shared Function ListTaskXSLTWebService_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("ListTaskXSLTWebService", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function ListTaskXSLTWebServiceByWebServiceType_Reader(
            ByVal webServiceType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("ListTaskXSLTWebServiceByWebServiceType", {New SqlParameter("@webServiceType", webServiceType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the ID as an Integer, so it is sent as an Int parameter rather than BigInt.
        ''' </summary>
        Public Shared Function SelectTaskXSLTWebService_Reader(
            ByVal taskXSLTWebServiceID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("SelectTaskXSLTWebService", {New SqlParameter("@taskXSLTWebServiceID", taskXSLTWebServiceID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
