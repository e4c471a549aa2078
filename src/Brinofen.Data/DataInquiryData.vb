Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class DataInquiryData

        Public Shared Function qryMMSDataInquiryRequest_GetByRequestNumber_Reader(
            ByVal requestNumber As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' A requestNumber of Long.MinValue is sent as NULL.
            Return DataUtility.ExecuteReader("qryMMSDataInquiryRequest_GetByRequestNumber", {New SqlParameter("@requestNumber", requestNumber)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSDataInquiryRequest_Insert_Scalar(
            ByVal entityID As Object,
            ByVal businessDay As Object,
            ByVal clerk As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal requestStatus As Integer,
            ByVal requestedData As Object,
            ByVal dataXml As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' Most parameters are typed Object. Nothing is sent as NULL, and a boxed Date.MinValue
            ' or Long.MinValue still becomes NULL, because AddParameters tests the runtime type of
            ' each value. requestStatus is an Integer and is always sent as given. The result is
            ' Nothing when the procedure returns no row or NULL.
            Return DataUtility.ExecuteScalar("qryMMSDataInquiryRequest_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@clerk", clerk),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@requestStatus", requestStatus),
                New SqlParameter("@requestedData", requestedData),
                New SqlParameter("@dataXml", dataXml)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSDataInquiryRequest_Update(
            ByVal requestNumber As Object,
            ByVal requestStatus As Integer,
            ByVal dataXml As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Returns the count of rows changed. requestNumber is an Object, so a Nothing value is
            ' sent as NULL.
            Return DataUtility.ExecuteNonQuery("qryMMSDataInquiryRequest_Update", {
                New SqlParameter("@requestNumber", requestNumber),
                New SqlParameter("@requestStatus", requestStatus),
                New SqlParameter("@dataXml", dataXml)}, Nothing, transaction)
        End Function

    End Class

End Namespace
