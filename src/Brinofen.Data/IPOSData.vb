Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps point-of-sale product, staff and product-entity procedures; product methods take typed
    ''' arguments, while staff writes take Object arguments so callers can pass DBNull.Value or
    ''' values of any type straight through. None of these methods accepts a timeout or connection.
    ''' </summary>
    Public Class IPOSData

        Public Shared Function qryMMSIPOSProducts_CheckProductKey_Scalar(
            ByVal productKey As Integer,
            ByVal excludeProductKey As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt converts a Nothing result to 0 but throws InvalidCastException if the scalar is
            ' DBNull.Value or a value that cannot become an Integer.
            Return CInt(DataUtility.ExecuteScalar("qryMMSIPOSProducts_CheckProductKey", {
                New SqlParameter("@productKey", productKey),
                New SqlParameter("@excludeProductKey", excludeProductKey)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSIPOSProducts_GetBySalesItemID_Reader(
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' salesItemID is a Long, so it goes out as BigInt; the caller owns the returned reader
            ' and must dispose it.
            Return DataUtility.ExecuteReader("qryMMSIPOSProducts_GetBySalesItemID", {New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSIPOSProducts_GetUnlinkedByProductKey_Reader(
            ByVal productKey As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' productKey is an Integer here and goes out as an Int parameter.
            Return DataUtility.ExecuteReader("qryMMSIPOSProducts_GetUnlinkedByProductKey", {New SqlParameter("@productKey", productKey)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' productKey is a String in this method, so it goes out as NVarChar rather than the Int
        ''' sent by the other product methods.
        ''' </summary>
        Public Shared Function qryMMSIPOSProducts_InsertUpdate(
            ByVal salesItemID As Long,
            ByVal productKey As String,
            ByVal productName As String,
            ByVal productCode As String,
            ByVal abbreviation As String,
            ByVal departmentKey As String,
            ByVal productGroupKey As String,
            ByVal active As Boolean,
            ByVal child As String,
            ByVal target As String,
            ByVal qty As Decimal,
            ByVal price As Decimal,
            ByVal cost As Decimal,
            ByVal taxRate As Decimal,
            ByVal variable As String,
            ByVal percentage As Decimal,
            ByVal displayOrder As Integer,
            ByVal barcode As String,
            ByVal script As String,
            ByVal tooltip As String,
            ByVal baseUnits As String,
            ByVal amount As Decimal,
            ByVal countFactor As Decimal,
            ByVal countUnits As String,
            ByVal yield As Decimal,
            ByVal buildTo As Decimal,
            ByVal autoOrder As Integer,
            ByVal generateProductKey As Boolean,
            ByVal isStyle As Boolean,
            ByVal isProduct As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' All 30 parameters are always built; String arguments left as Nothing get a null
            ' Value that SqlClient does not send, so those fall back to the procedure's defaults
            ' or raise an error. The nine Decimal amounts and the Boolean flags are value types
            ' and always arrive, with each Decimal's precision and scale inferred from its value.
            Return DataUtility.ExecuteNonQuery("qryMMSIPOSProducts_InsertUpdate", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@productKey", productKey),
                New SqlParameter("@productName", productName),
                New SqlParameter("@productCode", productCode),
                New SqlParameter("@abbreviation", abbreviation),
                New SqlParameter("@departmentKey", departmentKey),
                New SqlParameter("@productGroupKey", productGroupKey),
                New SqlParameter("@active", active),
                New SqlParameter("@child", child),
                New SqlParameter("@target", target),
                New SqlParameter("@qty", qty),
                New SqlParameter("@price", price),
                New SqlParameter("@cost", cost),
                New SqlParameter("@taxRate", taxRate),
                New SqlParameter("@variable", variable),
                New SqlParameter("@percentage", percentage),
                New SqlParameter("@displayOrder", displayOrder),
                New SqlParameter("@barcode", barcode),
                New SqlParameter("@script", script),
                New SqlParameter("@tooltip", tooltip),
                New SqlParameter("@baseUnits", baseUnits),
                New SqlParameter("@amount", amount),
                New SqlParameter("@countFactor", countFactor),
                New SqlParameter("@countUnits", countUnits),
                New SqlParameter("@yield", yield),
                New SqlParameter("@buildTo", buildTo),
                New SqlParameter("@autoOrder", autoOrder),
                New SqlParameter("@generateProductKey", generateProductKey),
                New SqlParameter("@isStyle", isStyle),
                New SqlParameter("@isProduct", isProduct)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSIPOSProducts_LinkProductKeySalesItem(
            ByVal productKey As Integer,
            ByVal salesItemID As Long,
            ByVal removeCurrentProductKey As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The three arguments go out as Int, BigInt and Bit parameters, inferred from their
            ' Integer, Long and Boolean types.
            Return DataUtility.ExecuteNonQuery("qryMMSIPOSProducts_LinkProductKeySalesItem", {
                New SqlParameter("@productKey", productKey),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@removeCurrentProductKey", removeCurrentProductKey)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSIPOSProducts_List_Reader(
            ByVal entityID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' entityID is an Integer here, so it goes out as Int, unlike the Long entity IDs sent
            ' in GPData.
            Return DataUtility.ExecuteReader("qryMMSIPOSProducts_List", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSIPOSProducts_UpdateTarget(
            ByVal salesItemID As Long,
            ByVal target As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' target is a String, so passing Nothing leaves the parameter unsent rather than
            ' writing NULL.
            Return DataUtility.ExecuteNonQuery("qryMMSIPOSProducts_UpdateTarget", {New SqlParameter("@salesItemID", salesItemID), New SqlParameter("@target", target)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSIPOSStaff_DeleteByUserID(
            ByVal userID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' userID is Object, so its SQL type follows the runtime value: a Long gives BigInt, a
            ' String gives NVarChar.
            Return DataUtility.ExecuteNonQuery("qryMMSIPOSStaff_DeleteByUserID", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSIPOSStaff_GetByUserID_Reader(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes userID as Long, unlike the Object userID of the staff write methods, so it
            ' always goes out as BigInt.
            Return DataUtility.ExecuteReader("qryMMSIPOSStaff_GetByUserID", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Every argument is Object, so each parameter's SQL type is inferred from its runtime
        ''' value, DBNull.Value stores NULL explicitly, and Nothing leaves that parameter unsent.
        ''' The optional transaction is named trans, which matters to callers using named arguments.
        ''' </summary>
        Public Shared Function qryMMSIPOSStaff_InsertUpdate(
            ByVal userID As Object,
            ByVal administrator As Object,
            ByVal posSecurity As Object,
            ByVal backOfficePassword As Object,
            ByVal backOfficePasswordExpires As Object,
            ByVal clockOperator As Object,
            ByVal clockPassword As Object,
            ByVal clockState As Object,
            ByVal labourRate As Object,
            ByVal labourSalary As Object,
            ByVal labourDeptKey As Object,
            ByVal eagleDriver As Object,
            ByVal tfn As Object,
            ByVal availabilityLunch As Object,
            ByVal availabilityDinner As Object,
            ByVal notes As Object,
            ByVal commissionRate As Object,
            ByVal availabilityBreakfast As Object,
            ByVal IsSystemUser As Object,
            Optional ByVal trans As SqlTransaction = Nothing) As Integer
            ' All 19 values bind by their quoted names; only these strings must match the
            ' procedure, whatever the VB arguments are called.
            Return DataUtility.ExecuteNonQuery("qryMMSIPOSStaff_InsertUpdate", {
                New SqlParameter("@userID", userID),
                New SqlParameter("@administrator", administrator),
                New SqlParameter("@posSecurity", posSecurity),
                New SqlParameter("@backOfficePassword", backOfficePassword),
                New SqlParameter("@backOfficePasswordExpires", backOfficePasswordExpires),
                New SqlParameter("@clockOperator", clockOperator),
                New SqlParameter("@clockPassword", clockPassword),
                New SqlParameter("@clockState", clockState),
                New SqlParameter("@labourRate", labourRate),
                New SqlParameter("@labourSalary", labourSalary),
                New SqlParameter("@labourDeptKey", labourDeptKey),
                New SqlParameter("@eagleDriver", eagleDriver),
                New SqlParameter("@tfn", tfn),
                New SqlParameter("@availabilityLunch", availabilityLunch),
                New SqlParameter("@availabilityDinner", availabilityDinner),
                New SqlParameter("@notes", notes),
                New SqlParameter("@commissionRate", commissionRate),
                New SqlParameter("@availabilityBreakfast", availabilityBreakfast),
                New SqlParameter("@IsSystemUser", IsSystemUser)}, Nothing, trans)
        End Function

        Public Shared Function qryMMSIPOSStaff_List_Reader(
            ByVal entityID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Same shape as the product list: an Int entityID and a reader the caller must
            ' dispose.
            Return DataUtility.ExecuteReader("qryMMSIPOSStaff_List", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSIPOSStaff_TerminateUser(
            ByVal userID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Handles userID as Object, the same way as the staff delete.
            Return DataUtility.ExecuteNonQuery("qryMMSIPOSStaff_TerminateUser", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSIPOSStaff_UpdateBackOfficePassword(
            ByVal userID As Object,
            ByVal backOfficePassword As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Passes backOfficePassword to the procedure exactly as received, with no
            ' transformation here.
            Return DataUtility.ExecuteNonQuery("qryMMSIPOSStaff_UpdateBackOfficePassword", {New SqlParameter("@userID", userID), New SqlParameter("@backOfficePassword", backOfficePassword)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECIposProductsEntity_DeleteBySalesItemIDEntityIds(
            ByVal salesItemID As Long,
            ByVal splitIds As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' splitIds is Object, so its SQL type comes from its runtime value; it is sent
            ' together with salesItemID as a BigInt.
            Return DataUtility.ExecuteNonQuery("qryRENVATECIposProductsEntity_DeleteBySalesItemIDEntityIds", {New SqlParameter("@salesItemID", salesItemID), New SqlParameter("@splitIds", splitIds)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECIposProductsEntity_ResetActiveFlag(
            ByVal salesItemID As Long,
            ByVal splitIds As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes the same salesItemID and splitIds pair as the delete and update, without an
            ' active value.
            Return DataUtility.ExecuteNonQuery("qryRENVATECIposProductsEntity_ResetActiveFlag", {New SqlParameter("@salesItemID", salesItemID), New SqlParameter("@splitIds", splitIds)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECIposProductsEntity_UpdateBySalesItemIDEntityIds(
            ByVal salesItemId As Long,
            ByVal splitIds As Object,
            ByVal active As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Adds active, sent as a Bit, to the same salesItemId and splitIds pair.
            Return DataUtility.ExecuteNonQuery("qryRENVATECIposProductsEntity_UpdateBySalesItemIDEntityIds", {
                New SqlParameter("@salesItemId", salesItemId),
                New SqlParameter("@splitIds", splitIds),
                New SqlParameter("@active", active)}, Nothing, transaction)
        End Function
    End Class

End Namespace
