Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for sales-item export. They insert and update a sales item and its
    ''' per-entity rows, and they read export DataSets for an entity keyed by user or by sales item.
    ''' Every member here also takes an optional timeout and forwards it to DataUtility, which the
    ''' earlier classes do not do.
    ''' </summary>
    Public Class StmExportData

        ''' <summary>
        ''' Forwards 40 values, salesItemID included, so the caller chooses the key. The five chute
        ''' product codes sit beside five product quantities, and the eight group codes beside eight
        ''' group ratios. Each numbered slot is sent on its own, with no check that a code and its
        ''' quantity or ratio are set together.
        ''' </summary>
        Public Shared Function qryMMSPOSSTMSalesItem_Insert(
            ByVal salesItemID As Long,
            ByVal productCode As String,
            ByVal hoProductCode As String,
            ByVal condiment As Boolean,
            ByVal piecesPackSize As Decimal,
            ByVal piecesType As Integer,
            ByVal stdRecipeCondiment As Boolean,
            ByVal displayOnPack As Boolean,
            ByVal discountAllowed As Boolean,
            ByVal voucherAllowed As Boolean,
            ByVal onPrepPrinters As Boolean,
            ByVal chuteProductCode1 As String,
            ByVal chuteProductCode2 As String,
            ByVal chuteProductCode3 As String,
            ByVal chuteProductCode4 As String,
            ByVal chuteProductCode5 As String,
            ByVal quantityOfProduct1 As Decimal,
            ByVal quantityOfProduct2 As Decimal,
            ByVal quantityOfProduct3 As Decimal,
            ByVal quantityOfProduct4 As Decimal,
            ByVal quantityOfProduct5 As Decimal,
            ByVal groupCode1 As String,
            ByVal groupCode2 As String,
            ByVal groupCode3 As String,
            ByVal groupCode4 As String,
            ByVal groupCode5 As String,
            ByVal groupCode6 As String,
            ByVal groupCode7 As String,
            ByVal groupCode8 As String,
            ByVal ratioOfGroup1 As Decimal,
            ByVal ratioOfGroup2 As Decimal,
            ByVal ratioOfGroup3 As Decimal,
            ByVal ratioOfGroup4 As Decimal,
            ByVal ratioOfGroup5 As Decimal,
            ByVal ratioOfGroup6 As Decimal,
            ByVal ratioOfGroup7 As Decimal,
            ByVal ratioOfGroup8 As Decimal,
            ByVal discountType As Integer,
            ByVal takeawayTaxExempt As Boolean,
            ByVal onPrepScreensDeft As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' timeout goes as DataUtility's sixth argument. With the default of 0, DataUtility
            ' decides what 0 means; plain ADO.NET CommandTimeout treats 0 as no limit. The array
            ' carries the same 40 names in the same order as Update's, so a new field needs adding
            ' to both signatures and both arrays.
            Return DataUtility.ExecuteNonQuery("qryMMSPOSSTMSalesItem_Insert", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@productCode", productCode),
                New SqlParameter("@hoProductCode", hoProductCode),
                New SqlParameter("@condiment", condiment),
                New SqlParameter("@piecesPackSize", piecesPackSize),
                New SqlParameter("@piecesType", piecesType),
                New SqlParameter("@stdRecipeCondiment", stdRecipeCondiment),
                New SqlParameter("@displayOnPack", displayOnPack),
                New SqlParameter("@discountAllowed", discountAllowed),
                New SqlParameter("@voucherAllowed", voucherAllowed),
                New SqlParameter("@onPrepPrinters", onPrepPrinters),
                New SqlParameter("@chuteProductCode1", chuteProductCode1),
                New SqlParameter("@chuteProductCode2", chuteProductCode2),
                New SqlParameter("@chuteProductCode3", chuteProductCode3),
                New SqlParameter("@chuteProductCode4", chuteProductCode4),
                New SqlParameter("@chuteProductCode5", chuteProductCode5),
                New SqlParameter("@quantityOfProduct1", quantityOfProduct1),
                New SqlParameter("@quantityOfProduct2", quantityOfProduct2),
                New SqlParameter("@quantityOfProduct3", quantityOfProduct3),
                New SqlParameter("@quantityOfProduct4", quantityOfProduct4),
                New SqlParameter("@quantityOfProduct5", quantityOfProduct5),
                New SqlParameter("@groupCode1", groupCode1),
                New SqlParameter("@groupCode2", groupCode2),
                New SqlParameter("@groupCode3", groupCode3),
                New SqlParameter("@groupCode4", groupCode4),
                New SqlParameter("@groupCode5", groupCode5),
                New SqlParameter("@groupCode6", groupCode6),
                New SqlParameter("@groupCode7", groupCode7),
                New SqlParameter("@groupCode8", groupCode8),
                New SqlParameter("@ratioOfGroup1", ratioOfGroup1),
                New SqlParameter("@ratioOfGroup2", ratioOfGroup2),
                New SqlParameter("@ratioOfGroup3", ratioOfGroup3),
                New SqlParameter("@ratioOfGroup4", ratioOfGroup4),
                New SqlParameter("@ratioOfGroup5", ratioOfGroup5),
                New SqlParameter("@ratioOfGroup6", ratioOfGroup6),
                New SqlParameter("@ratioOfGroup7", ratioOfGroup7),
                New SqlParameter("@ratioOfGroup8", ratioOfGroup8),
                New SqlParameter("@discountType", discountType),
                New SqlParameter("@takeawayTaxExempt", takeawayTaxExempt),
                New SqlParameter("@onPrepScreensDeft", onPrepScreensDeft)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Passes no timeout, unlike the write methods in this class, so the read runs under
        ''' DataUtility's default.
        ''' </summary>
        Public Shared Function qryMMSPOSSTMSalesItem_ListBySalesItemID_Reader(
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPOSSTMSalesItem_ListBySalesItemID", {New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Has no optional fields, so the caller must supply all 40 values even to change one; how
        ''' the procedure applies them is decided there. salesItemID is sent under the same name as
        ''' in Insert.
        ''' </summary>
        Public Shared Function qryMMSPOSSTMSalesItem_Update(
            ByVal salesItemID As Long,
            ByVal productCode As String,
            ByVal hoProductCode As String,
            ByVal condiment As Boolean,
            ByVal piecesPackSize As Decimal,
            ByVal piecesType As Integer,
            ByVal stdRecipeCondiment As Boolean,
            ByVal displayOnPack As Boolean,
            ByVal discountAllowed As Boolean,
            ByVal voucherAllowed As Boolean,
            ByVal onPrepPrinters As Boolean,
            ByVal chuteProductCode1 As String,
            ByVal chuteProductCode2 As String,
            ByVal chuteProductCode3 As String,
            ByVal chuteProductCode4 As String,
            ByVal chuteProductCode5 As String,
            ByVal quantityOfProduct1 As Decimal,
            ByVal quantityOfProduct2 As Decimal,
            ByVal quantityOfProduct3 As Decimal,
            ByVal quantityOfProduct4 As Decimal,
            ByVal quantityOfProduct5 As Decimal,
            ByVal groupCode1 As String,
            ByVal groupCode2 As String,
            ByVal groupCode3 As String,
            ByVal groupCode4 As String,
            ByVal groupCode5 As String,
            ByVal groupCode6 As String,
            ByVal groupCode7 As String,
            ByVal groupCode8 As String,
            ByVal ratioOfGroup1 As Decimal,
            ByVal ratioOfGroup2 As Decimal,
            ByVal ratioOfGroup3 As Decimal,
            ByVal ratioOfGroup4 As Decimal,
            ByVal ratioOfGroup5 As Decimal,
            ByVal ratioOfGroup6 As Decimal,
            ByVal ratioOfGroup7 As Decimal,
            ByVal ratioOfGroup8 As Decimal,
            ByVal discountType As Integer,
            ByVal takeawayTaxExempt As Boolean,
            ByVal onPrepScreensDeft As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The eight Boolean fields go as bit. piecesType and discountType go as int, and the
            ' Decimal sizes, quantities and ratios go as decimal. A Nothing code string becomes a
            ' null parameter value rather than DBNull.Value.
            Return DataUtility.ExecuteNonQuery("qryMMSPOSSTMSalesItem_Update", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@productCode", productCode),
                New SqlParameter("@hoProductCode", hoProductCode),
                New SqlParameter("@condiment", condiment),
                New SqlParameter("@piecesPackSize", piecesPackSize),
                New SqlParameter("@piecesType", piecesType),
                New SqlParameter("@stdRecipeCondiment", stdRecipeCondiment),
                New SqlParameter("@displayOnPack", displayOnPack),
                New SqlParameter("@discountAllowed", discountAllowed),
                New SqlParameter("@voucherAllowed", voucherAllowed),
                New SqlParameter("@onPrepPrinters", onPrepPrinters),
                New SqlParameter("@chuteProductCode1", chuteProductCode1),
                New SqlParameter("@chuteProductCode2", chuteProductCode2),
                New SqlParameter("@chuteProductCode3", chuteProductCode3),
                New SqlParameter("@chuteProductCode4", chuteProductCode4),
                New SqlParameter("@chuteProductCode5", chuteProductCode5),
                New SqlParameter("@quantityOfProduct1", quantityOfProduct1),
                New SqlParameter("@quantityOfProduct2", quantityOfProduct2),
                New SqlParameter("@quantityOfProduct3", quantityOfProduct3),
                New SqlParameter("@quantityOfProduct4", quantityOfProduct4),
                New SqlParameter("@quantityOfProduct5", quantityOfProduct5),
                New SqlParameter("@groupCode1", groupCode1),
                New SqlParameter("@groupCode2", groupCode2),
                New SqlParameter("@groupCode3", groupCode3),
                New SqlParameter("@groupCode4", groupCode4),
                New SqlParameter("@groupCode5", groupCode5),
                New SqlParameter("@groupCode6", groupCode6),
                New SqlParameter("@groupCode7", groupCode7),
                New SqlParameter("@groupCode8", groupCode8),
                New SqlParameter("@ratioOfGroup1", ratioOfGroup1),
                New SqlParameter("@ratioOfGroup2", ratioOfGroup2),
                New SqlParameter("@ratioOfGroup3", ratioOfGroup3),
                New SqlParameter("@ratioOfGroup4", ratioOfGroup4),
                New SqlParameter("@ratioOfGroup5", ratioOfGroup5),
                New SqlParameter("@ratioOfGroup6", ratioOfGroup6),
                New SqlParameter("@ratioOfGroup7", ratioOfGroup7),
                New SqlParameter("@ratioOfGroup8", ratioOfGroup8),
                New SqlParameter("@discountType", discountType),
                New SqlParameter("@takeawayTaxExempt", takeawayTaxExempt),
                New SqlParameter("@onPrepScreensDeft", onPrepScreensDeft)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Writes the onPrepScreens string for one entity and sales item pair. It takes exactly the
        ''' same arguments as the entity Update below.
        ''' </summary>
        Public Shared Function qryMMSPOSSTMSalesItemEntity_Insert(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            ByVal onPrepScreens As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Both IDs go as bigint, and the timeout is forwarded as in the sales-item writes.
            Return DataUtility.ExecuteNonQuery("qryMMSPOSSTMSalesItemEntity_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@onPrepScreens", onPrepScreens)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Adds zoneID (int) and value5 (string) to the entity and sales item pair. Whether a row
        ''' is inserted or updated is decided inside the procedure.
        ''' </summary>
        Public Shared Function qryMMSPOSSTMSalesItemEntity_InsertOrUpdate(
            ByVal entityID As Long,
            ByVal zoneID As Integer,
            ByVal salesItemID As Long,
            ByVal onPrepScreens As String,
            ByVal value5 As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' zoneID is Integer while the two IDs are Long, so only the zone goes as int.
            Return DataUtility.ExecuteNonQuery("qryMMSPOSSTMSalesItemEntity_InsertOrUpdate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@onPrepScreens", onPrepScreens),
                New SqlParameter("@value5", value5)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reads the rows for one entity and sales item into a DataSet table named by tableName
        ''' (default "table0"). The connection, transaction and timeout are all forwarded.
        ''' </summary>
        Public Shared Function qryMMSPOSSTMSalesItemEntity_ListByEntityID_SalesItemID(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPOSSTMSalesItemEntity_ListByEntityID_SalesItemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@salesItemID", salesItemID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Same three values as the entity Insert, sent under the same names.
        ''' </summary>
        Public Shared Function qryMMSPOSSTMSalesItemEntity_Update(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            ByVal onPrepScreens As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPOSSTMSalesItemEntity_Update", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@onPrepScreens", onPrepScreens)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' One of four export readers. BADGE, SDEMPD and SDEMXD take an entity and a user, while
        ''' MSPROD takes an entity and a sales item. Each fills a DataSet table named by tableName.
        ''' </summary>
        Public Shared Function qryMMSSTMExportBADGE(
            ByVal entityID As Long,
            ByVal userID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Both IDs go as bigint, and the DataSet comes back as filled, with no column checks
            ' here.
            Return DataUtility.ExecuteDataSet("qryMMSSTMExportBADGE", {New SqlParameter("@entityID", entityID), New SqlParameter("@userID", userID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSSTMExportMSPROD(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' MSPROD shares its entity and sales item key with the entity list method above but
            ' calls a different procedure.
            Return DataUtility.ExecuteDataSet("qryMMSSTMExportMSPROD", {New SqlParameter("@entityID", entityID), New SqlParameter("@salesItemID", salesItemID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSSTMExportSDEMPD(
            ByVal entityID As Long,
            ByVal userID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Same key and argument order as BADGE; only the procedure name differs.
            Return DataUtility.ExecuteDataSet("qryMMSSTMExportSDEMPD", {New SqlParameter("@entityID", entityID), New SqlParameter("@userID", userID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSSTMExportSDEMXD(
            ByVal entityID As Long,
            ByVal userID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Same key as SDEMPD. The timeout is forwarded, so a caller can give a long export
            ' more time than DataUtility's default.
            Return DataUtility.ExecuteDataSet("qryMMSSTMExportSDEMXD", {New SqlParameter("@entityID", entityID), New SqlParameter("@userID", userID)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
