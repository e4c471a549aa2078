Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the queries for vendor detail rows, vendor distribution formats, methods and types,
    ''' and vendor entity detail rows. Each shared function turns its arguments into named
    ''' SqlParameters, with SqlClient inferring each SQL type from the .NET value, and forwards one
    ''' query name to DataUtility: ExecuteNonQuery for inserts, updates and deactivation, and
    ''' ExecuteReader or ExecuteDataSet for lookups. The class holds no fields, so calls are linked
    ''' only by the IDs callers carry from one call to the next and by an optional SqlTransaction
    ''' they may share. Only qryMMSVendorDistributionMethod_UpdateAndGetNextEdiMessageReferenceNo
    ''' returns a value through an output parameter.
    ''' </summary>
    Public Class VendorDistributionData

        Public Shared Function qryMMSVendorDetail_Insert(
            ByVal vendorID As Long,
            ByVal globalCustomerID As Integer,
            ByVal globalDepartmentID As Integer,
            ByVal inUse As Integer,
            ByVal active As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' inUse is an Integer sent as Int, while active is a Boolean sent as Bit, so the two
            ' flags reach the query as different SQL types. vendorID goes as BigInt, and the two
            ' global IDs go as Int.
            Return DataUtility.ExecuteNonQuery("qryMMSVendorDetail_Insert", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@globalCustomerID", globalCustomerID),
                New SqlParameter("@globalDepartmentID", globalDepartmentID),
                New SqlParameter("@inUse", inUse),
                New SqlParameter("@active", active)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSVendorDetail_ListByVendorDetailID_Reader(
            ByVal vendorDetailID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Reader for a single vendorDetailID. The list-by-vendor reader below runs a separate
            ' query keyed on vendorID.
            Return DataUtility.ExecuteReader("qryMMSVendorDetail_ListByVendorDetailID", {New SqlParameter("@vendorDetailID", vendorDetailID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSVendorDetail_ListByVendorID_Reader(
            ByVal vendorID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorDetail_ListByVendorID", {New SqlParameter("@vendorID", vendorID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSVendorDetail_Update(
            ByVal vendorDetailID As Long,
            ByVal vendorID As Long,
            ByVal globalCustomerID As Integer,
            ByVal globalDepartmentID As Integer,
            ByVal inUse As Integer,
            ByVal active As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Takes the insert's five values plus vendorDetailID first. Keep the two parameter
            ' lists in step when columns change, since each function names its parameters
            ' independently.
            Return DataUtility.ExecuteNonQuery("qryMMSVendorDetail_Update", {
                New SqlParameter("@vendorDetailID", vendorDetailID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@globalCustomerID", globalCustomerID),
                New SqlParameter("@globalDepartmentID", globalDepartmentID),
                New SqlParameter("@inUse", inUse),
                New SqlParameter("@active", active)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSVendorDistributionFormat_DeActivateByVendorDistributionFormatID(
            ByVal vendorDistributionFormatID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Only the format ID is sent, so what deactivation changes is decided inside the
            ' query. The caller sees only the Integer ExecuteNonQuery result.
            Return DataUtility.ExecuteNonQuery("qryMMSVendorDistributionFormat_DeActivateByVendorDistributionFormatID", {New SqlParameter("@vendorDistributionFormatID", vendorDistributionFormatID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSVendorDistributionFormat_Insert(
            ByVal vendorDistributionFormatID As Long,
            ByVal phase As Integer,
            ByVal name As String,
            ByVal xslTstring As String,
            ByVal active As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The caller supplies vendorDistributionFormatID as an input, and no ID is read back.
            ' The text goes under "@xslTstring", while qryMMSVendorDistributionFormat_UpdateText
            ' sends it as "@xslTscript"; each spelling must match its own query.
            Return DataUtility.ExecuteNonQuery("qryMMSVendorDistributionFormat_Insert", {
                New SqlParameter("@vendorDistributionFormatID", vendorDistributionFormatID),
                New SqlParameter("@phase", phase),
                New SqlParameter("@name", name),
                New SqlParameter("@xslTstring", xslTstring),
                New SqlParameter("@active", active)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSVendorDistributionFormat_ListByVendorDistributionFormatID(
            ByVal vendorDistributionFormatID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' This DataSet form and the reader below run the same lookup by format ID and both
            ' send the Long as BigInt, so a change to the query's parameters affects both.
            Return DataUtility.ExecuteDataSet("qryMMSVendorDistributionFormat_ListByVendorDistributionFormatID", {New SqlParameter("@vendorDistributionFormatID", vendorDistributionFormatID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSVendorDistributionFormat_ListByVendorDistributionFormatID_Reader(
            ByVal vendorDistributionFormatID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorDistributionFormat_ListByVendorDistributionFormatID", {New SqlParameter("@vendorDistributionFormatID", vendorDistributionFormatID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSVendorDistributionFormat_ListByVendorDistributionMethodID(
            ByVal vendorDistributionMethodID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Lists formats for a distribution method ID into a DataSet. tableName, connection,
            ' transaction and timeout pass straight through.
            Return DataUtility.ExecuteDataSet("qryMMSVendorDistributionFormat_ListByVendorDistributionMethodID", {New SqlParameter("@vendorDistributionMethodID", vendorDistributionMethodID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSVendorDistributionFormat_ListMoreByTransactionSupplyOrderID(
            ByVal transactionSupplyOrderID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' DataSet form keyed on a transactionSupplyOrderID; the reader form below runs the
            ' same query with the same parameter.
            Return DataUtility.ExecuteDataSet("qryMMSVendorDistributionFormat_ListMoreByTransactionSupplyOrderID", {New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSVendorDistributionFormat_ListMoreByTransactionSupplyOrderID_Reader(
            ByVal transactionSupplyOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The caller owns and disposes the reader. The slot before the transaction is passed
            ' as Nothing, as in each reader function of this class.
            Return DataUtility.ExecuteReader("qryMMSVendorDistributionFormat_ListMoreByTransactionSupplyOrderID", {New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSVendorDistributionFormat_UpdatePhase(
            ByVal vendorDistributionFormatID As Long,
            ByVal phase As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends only the format ID and the new phase, an Integer sent as Int.
            Return DataUtility.ExecuteNonQuery("qryMMSVendorDistributionFormat_UpdatePhase", {
                New SqlParameter("@vendorDistributionFormatID", vendorDistributionFormatID),
                New SqlParameter("@phase", phase)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSVendorDistributionFormat_UpdateText(
            ByVal vendorDistributionFormatID As Long,
            ByVal xslTscript As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends only the format ID and the replacement text, keyed by that ID.
            Return DataUtility.ExecuteNonQuery("qryMMSVendorDistributionFormat_UpdateText", {
                New SqlParameter("@vendorDistributionFormatID", vendorDistributionFormatID),
                New SqlParameter("@xslTscript", xslTscript)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSVendorDistributionMethod_Insert(
            ByVal vendorID As Long,
            ByVal vendorDistributionType As Integer,
            ByVal address As String,
            ByVal loginUsername As String,
            ByVal loginPassword As String,
            ByVal fileName As String,
            ByVal port As Integer,
            ByVal active As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends the vendor ID plus the connection fields: address, login strings, file name,
            ' port and active flag. port and vendorDistributionType are Integers, so VB binds the
            ' (name, value) constructor, widening them to Object, and they go as Int values.
            Return DataUtility.ExecuteNonQuery("qryMMSVendorDistributionMethod_Insert", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@vendorDistributionType", vendorDistributionType),
                New SqlParameter("@address", address),
                New SqlParameter("@loginUsername", loginUsername),
                New SqlParameter("@loginPassword", loginPassword),
                New SqlParameter("@fileName", fileName),
                New SqlParameter("@port", port),
                New SqlParameter("@active", active)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSVendorDistributionMethod_ListByVendorIDByType(
            ByVal vendorID As Long,
            ByVal vendorDistributionType As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' vendorDistributionType is a Long in this lookup, so it goes as BigInt, while the
            ' insert and update take it as an Integer sent as Int.
            Return DataUtility.ExecuteDataSet("qryMMSVendorDistributionMethod_ListByVendorIDByType", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@vendorDistributionType", vendorDistributionType)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSVendorDistributionMethod_ListByVendorIDByType_Reader(
            ByVal vendorID As Long,
            ByVal vendorDistributionType As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Reader twin of the DataSet lookup above, using the same query and the same two
            ' parameters.
            Return DataUtility.ExecuteReader("qryMMSVendorDistributionMethod_ListByVendorIDByType", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@vendorDistributionType", vendorDistributionType)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSVendorDistributionMethod_Update(
            ByVal vendorDistributionMethodID As Long,
            ByVal vendorID As Long,
            ByVal vendorDistributionType As Integer,
            ByVal address As String,
            ByVal loginUsername As String,
            ByVal loginPassword As String,
            ByVal fileName As String,
            ByVal port As Integer,
            ByVal active As Boolean,
            ByVal ediMapping As Short,
            ByVal ediItemTypeCode As Byte,
            ByVal ediAcknowledgementRequired As Boolean,
            ByVal ediIncludePRI As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends all the insert's fields keyed by vendorDistributionMethodID, plus four EDI
            ' settings that the insert lacks. ediMapping (Short) goes as SmallInt, ediItemTypeCode
            ' (Byte) as TinyInt, and the two Booleans as Bit.
            Return DataUtility.ExecuteNonQuery("qryMMSVendorDistributionMethod_Update", {
                New SqlParameter("@vendorDistributionMethodID", vendorDistributionMethodID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@vendorDistributionType", vendorDistributionType),
                New SqlParameter("@address", address),
                New SqlParameter("@loginUsername", loginUsername),
                New SqlParameter("@loginPassword", loginPassword),
                New SqlParameter("@fileName", fileName),
                New SqlParameter("@port", port),
                New SqlParameter("@active", active),
                New SqlParameter("@ediMapping", ediMapping),
                New SqlParameter("@ediItemTypeCode", ediItemTypeCode),
                New SqlParameter("@ediAcknowledgementRequired", ediAcknowledgementRequired),
                New SqlParameter("@ediIncludePRI", ediIncludePRI)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Asks the query for the next EDI message reference number of one method and hands it back
        ''' through the ByRef argument. The Integer returned is the ExecuteNonQuery result, not the
        ''' number.
        ''' </summary>
        Public Shared Function qryMMSVendorDistributionMethod_UpdateAndGetNextEdiMessageReferenceNo(
            ByVal vendorDistributionMethodID As Long,
            ByRef ediMessageReferenceNo As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Constructed from the caller's current ediMessageReferenceNo, so SqlClient infers
            ' BigInt from the Long before the parameter is marked Output. The value written back
            ' after the command replaces the caller's variable below.
            Dim ediMessageReferenceNoParameter As New SqlParameter("@ediMessageReferenceNo", ediMessageReferenceNo) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSVendorDistributionMethod_UpdateAndGetNextEdiMessageReferenceNo", {
                New SqlParameter("@vendorDistributionMethodID", vendorDistributionMethodID),
                ediMessageReferenceNoParameter}, Nothing, transaction)
            ' A NULL output yields Nothing, which becomes 0 when assigned to the Long. A caller
            ' holding 42 therefore ends with 0, unlike qryMMSVendor_InsertNew, which leaves its
            ' ByRef vendorID untouched on NULL.
            ediMessageReferenceNo = If(IsDBNull(ediMessageReferenceNoParameter.Value), Nothing, ediMessageReferenceNoParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSVendorDistributionType_Select_Reader(
            ByVal vendorDistributionTypeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Reader for one distribution type, keyed by a Long ID.
            Return DataUtility.ExecuteReader("qryMMSVendorDistributionType_Select", {New SqlParameter("@vendorDistributionTypeID", vendorDistributionTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSVendorEntityDetail_ListByVendorEntityDetailID_Reader(
            ByVal vendorEntityDetailID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Reader for one vendor entity detail row; the update below sends the same ID first.
            Return DataUtility.ExecuteReader("qryMMSVendorEntityDetail_ListByVendorEntityDetailID", {New SqlParameter("@vendorEntityDetailID", vendorEntityDetailID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSVendorEntityDetail_Update(
            ByVal vendorEntityDetailID As Long,
            ByVal vendorID As Long,
            ByVal entityID As Long,
            ByVal territory As String,
            ByVal localID As Integer,
            ByVal distributionType As Integer,
            ByVal active As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends the detail, vendor and entity IDs as BigInt, territory as a string, localID
            ' and distributionType as Int, and active as Bit. The caller receives only the Integer
            ' result from ExecuteNonQuery.
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityDetail_Update", {
                New SqlParameter("@vendorEntityDetailID", vendorEntityDetailID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@territory", territory),
                New SqlParameter("@localID", localID),
                New SqlParameter("@distributionType", distributionType),
                New SqlParameter("@active", active)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
