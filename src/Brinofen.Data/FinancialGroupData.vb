Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers with no instance state. Each one builds SqlParameter objects and hands a
    ''' named command to DataUtility. The optional transaction is always forwarded as the last
    ''' argument, so a caller can chain several calls inside one SqlTransaction that it owns and
    ''' commits. For example, it can insert a group and then its members. Every method except the
    ''' financial type list passes Nothing in the slot before the transaction. Parameter types are
    ''' inferred from the .NET types of the arguments: Short goes as SmallInt, Long as BigInt, Byte
    ''' as TinyInt, Integer as Int and Boolean as Bit.
    ''' </summary>
    Public Class FinancialGroupData

        ''' <summary>
        ''' Sends the five values that identify a member, the same set Insert takes apart from the
        ''' calculation option, and converts the scalar with CInt. A Nothing result becomes 0, while
        ''' a DBNull result throws InvalidCastException. A caller testing the result against zero
        ''' therefore depends on the command returning a number rather than NULL.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroupMember_CheckExist_Scalar(
            ByVal financialGroupID As Short,
            ByVal paymentTypeID As Short,
            ByVal controlInfoID As Long,
            ByVal pettyCashTypeID As Integer,
            ByVal cashDepositFinancialTypeID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSFinancialGroupMember_CheckExist", {
                New SqlParameter("@financialGroupID", financialGroupID),
                New SqlParameter("@paymentTypeID", paymentTypeID),
                New SqlParameter("@controlInfoID", controlInfoID),
                New SqlParameter("@pettyCashTypeID", pettyCashTypeID),
                New SqlParameter("@cashDepositFinancialTypeID", cashDepositFinancialTypeID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Passes only the member ID, the same Short value that Insert hands back through its ByRef
        ''' argument.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroupMember_Delete(
            ByVal financialGroupMemberID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSFinancialGroupMember_Delete", {New SqlParameter("@financialGroupMemberID", financialGroupMemberID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed on the group ID rather than a member ID, the same key that ListByFinancialGroup
        ''' takes.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroupMember_DeleteByFinancialGroup(
            ByVal financialGroupID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSFinancialGroupMember_DeleteByFinancialGroup", {New SqlParameter("@financialGroupID", financialGroupID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSFinancialGroupMember_Insert(
            ByVal financialGroupID As Short,
            ByVal calculationOptionEnum As Byte,
            ByVal paymentTypeID As Short,
            ByVal controlInfoID As Long,
            ByVal pettyCashTypeID As Integer,
            ByVal cashDepositFinancialTypeID As Short,
            ByRef financialGroupMemberID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The incoming value of financialGroupMemberID is placed in the parameter only so
            ' SqlParameter infers SmallInt from its Short type. Because the direction is Output,
            ' the database supplies the value that is read back after the call.
            Dim financialGroupMemberIDParameter As New SqlParameter("@financialGroupMemberID", financialGroupMemberID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSFinancialGroupMember_Insert", {
                New SqlParameter("@financialGroupID", financialGroupID),
                New SqlParameter("@calculationOptionEnum", calculationOptionEnum),
                New SqlParameter("@paymentTypeID", paymentTypeID),
                New SqlParameter("@controlInfoID", controlInfoID),
                New SqlParameter("@pettyCashTypeID", pettyCashTypeID),
                New SqlParameter("@cashDepositFinancialTypeID", cashDepositFinancialTypeID),
                financialGroupMemberIDParameter}, Nothing, transaction)
            ' Read only after ExecuteNonQuery has returned, when the output value is available. A
            ' DBNull output becomes Nothing, which converts to 0 for the Short argument. For
            ' example, an output of 17 sets financialGroupMemberID to 17, and a NULL output sets
            ' it to 0, so the caller should treat 0 as no ID produced.
            financialGroupMemberID = If(IsDBNull(financialGroupMemberIDParameter.Value), Nothing, financialGroupMemberIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Hands back the reader without reading or closing it. The caller takes ownership and must
        ''' close it, including when a transaction was passed.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroupMember_ListByFinancialGroup_Reader(
            ByVal financialGroupID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFinancialGroupMember_ListByFinancialGroup", {New SqlParameter("@financialGroupID", financialGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Besides the petty cash type, the command also receives financialTypeEnum as a Short, so
        ''' both values must be supplied.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroupMember_ListByPettyCashTypeID_Reader(
            ByVal financialTypeEnum As Short,
            ByVal pettyCashTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFinancialGroupMember_ListByPettyCashTypeID", {
                New SqlParameter("@financialTypeEnum", financialTypeEnum),
                New SqlParameter("@pettyCashTypeID", pettyCashTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the member ID followed by every value Insert takes except the output. A caller
        ''' changing one field must still pass all seven values, because none of them is optional.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroupMember_Update(
            ByVal financialGroupMemberID As Short,
            ByVal financialGroupID As Short,
            ByVal calculationOptionEnum As Byte,
            ByVal paymentTypeID As Short,
            ByVal controlInfoID As Long,
            ByVal pettyCashTypeID As Integer,
            ByVal cashDepositFinancialTypeID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSFinancialGroupMember_Update", {
                New SqlParameter("@financialGroupMemberID", financialGroupMemberID),
                New SqlParameter("@financialGroupID", financialGroupID),
                New SqlParameter("@calculationOptionEnum", calculationOptionEnum),
                New SqlParameter("@paymentTypeID", paymentTypeID),
                New SqlParameter("@controlInfoID", controlInfoID),
                New SqlParameter("@pettyCashTypeID", pettyCashTypeID),
                New SqlParameter("@cashDepositFinancialTypeID", cashDepositFinancialTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes only the group ID. Members and subgroup links have their own delete methods in
        ''' this class, and those can run in the same transaction as this call when given the same
        ''' SqlTransaction.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroups_DeleteFinancialGroup(
            ByVal financialGroupID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSFinancialGroups_DeleteFinancialGroup", {New SqlParameter("@financialGroupID", financialGroupID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSFinancialGroups_GetByFinancialGroupID_Reader(
            ByVal financialGroupID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFinancialGroups_GetByFinancialGroupID", {New SqlParameter("@financialGroupID", financialGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' If financialGroupName is Nothing, the parameter's Value is null. ADO.NET treats that as
        ''' no value supplied rather than as SQL NULL, and because the argument is a String a caller
        ''' cannot pass DBNull.Value here.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroups_GetByFinancialGroupsName_Reader(
            ByVal financialTypeEnum As Short,
            ByVal financialGroupName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFinancialGroups_GetByFinancialGroupsName", {
                New SqlParameter("@financialTypeEnum", financialTypeEnum),
                New SqlParameter("@financialGroupName", financialGroupName)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed on a banking close ID sent as BigInt. Like the cash deposit lookup below, it names
        ''' the type parameter financialTypeID rather than the financialTypeEnum used by the list
        ''' methods.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroups_GetByTypeAndBankingClose_Reader(
            ByVal financialTypeID As Short,
            ByVal bankingCloseID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFinancialGroups_GetByTypeAndBankingClose", {
                New SqlParameter("@financialTypeID", financialTypeID),
                New SqlParameter("@bankingCloseID", bankingCloseID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same shape as the banking close lookup, but the Long key is a cash deposit ID.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroups_GetByTypeAndCashDeposit_Reader(
            ByVal financialTypeID As Short,
            ByVal cashDepositID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFinancialGroups_GetByTypeAndCashDeposit", {
                New SqlParameter("@financialTypeID", financialTypeID),
                New SqlParameter("@cashDepositID", cashDepositID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Only the description is supplied. The new group ID returns through the ByRef argument
        ''' with the same pattern as the member insert: the Short input fixes the SmallInt type, and
        ''' a DBNull output leaves 0. The ID returned here is what the member, subgroup and type
        ''' member methods take as financialGroupID.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroups_InsertFinancialGroup(
            ByVal description As String,
            ByRef financialGroupID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim financialGroupIDParameter As New SqlParameter("@financialGroupID", financialGroupID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSFinancialGroups_InsertFinancialGroup", {
                New SqlParameter("@description", description),
                financialGroupIDParameter}, Nothing, transaction)
            financialGroupID = If(IsDBNull(financialGroupIDParameter.Value), Nothing, financialGroupIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Takes the same single financialTypeEnum argument as ListFinancialGroups below, and the
        ''' two differ only in the command name.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroups_ListExistingFinancialGroups_Reader(
            ByVal financialTypeEnum As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFinancialGroups_ListExistingFinancialGroups", {New SqlParameter("@financialTypeEnum", financialTypeEnum)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSFinancialGroups_ListFinancialGroups_Reader(
            ByVal financialTypeEnum As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFinancialGroups_ListFinancialGroups", {New SqlParameter("@financialTypeEnum", financialTypeEnum)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The group ID selects the row and the description is the only other value sent, so no
        ''' other field can be changed through this call.
        ''' </summary>
        Public Shared Function qryMMSFinancialGroups_UpdateFinancialGroup(
            ByVal financialGroupID As Short,
            ByVal description As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSFinancialGroups_UpdateFinancialGroup", {
                New SqlParameter("@financialGroupID", financialGroupID),
                New SqlParameter("@description", description)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' A subgroup link is addressed by the parent and child group IDs together, with no
        ''' separate link ID. Delete therefore needs the same pair Insert was given, in the same
        ''' order; swapping them addresses the reverse pair.
        ''' </summary>
        Public Shared Function qryMMSFinancialSubGroup_Delete(
            ByVal parentFinancialGroupID As Short,
            ByVal childFinancialGroupID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSFinancialSubGroup_Delete", {
                New SqlParameter("@parentFinancialGroupID", parentFinancialGroupID),
                New SqlParameter("@childFinancialGroupID", childFinancialGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Both IDs are Short and use the same pair order as Delete: parent first, then child.
        ''' </summary>
        Public Shared Function qryMMSFinancialSubGroup_Insert(
            ByVal parentFinancialGroupID As Short,
            ByVal childFinancialGroupID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSFinancialSubGroup_Insert", {
                New SqlParameter("@parentFinancialGroupID", parentFinancialGroupID),
                New SqlParameter("@childFinancialGroupID", childFinancialGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The only method here that returns a filled DataSet instead of a reader and that accepts
        ''' a connection. No parameters are needed, so an empty SqlParameter array is passed, and
        ''' tableName is forwarded with table0 as its default.
        ''' </summary>
        Public Shared Function qryMMSFinancialType_List(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSFinancialType_List", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' CShort narrows the scalar. A value above 32767 throws OverflowException, Nothing becomes
        ''' 0 and DBNull throws InvalidCastException.
        ''' </summary>
        Public Shared Function qryMMSFinancialTypeMember_CountByFinancialGroupID_Scalar(
            ByVal financialGroupID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Short
            Return CShort(DataUtility.ExecuteScalar("qryMMSFinancialTypeMember_CountByFinancialGroupID", {New SqlParameter("@financialGroupID", financialGroupID)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSFinancialTypeMember_Delete(
            ByVal financialTypeMemberID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSFinancialTypeMember_Delete", {New SqlParameter("@financialTypeMemberID", financialTypeMemberID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Addresses rows by the pair of type and group IDs rather than by the member ID used in
        ''' Delete above.
        ''' </summary>
        Public Shared Function qryMMSFinancialTypeMember_DeleteByTypeGroup(
            ByVal financialTypeID As Short,
            ByVal financialGroupID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSFinancialTypeMember_DeleteByTypeGroup", {
                New SqlParameter("@financialTypeID", financialTypeID),
                New SqlParameter("@financialGroupID", financialGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Here financialTypeID is a Byte, so SqlParameter infers TinyInt, while Insert and Update
        ''' send it as Short (SmallInt). A type ID above 255, such as 300, cannot be passed to this
        ''' lookup even though Insert accepts it.
        ''' </summary>
        Public Shared Function qryMMSFinancialTypeMember_GetByFinancialGroupID_Reader(
            ByVal financialGroupID As Short,
            ByVal financialTypeID As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFinancialTypeMember_GetByFinancialGroupID", {
                New SqlParameter("@financialGroupID", financialGroupID),
                New SqlParameter("@financialTypeID", financialTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same argument pair as GetByFinancialGroupID, including the Byte-typed financialTypeID,
        ''' and it differs only in the command name.
        ''' </summary>
        Public Shared Function qryMMSFinancialTypeMember_GetExistingByFinancialGroupID_Reader(
            ByVal financialGroupID As Short,
            ByVal financialTypeID As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFinancialTypeMember_GetExistingByFinancialGroupID", {
                New SqlParameter("@financialGroupID", financialGroupID),
                New SqlParameter("@financialTypeID", financialTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSFinancialTypeMember_Insert(
            ByVal financialTypeID As Short,
            ByVal financialGroupID As Short,
            ByVal operationEnum As Byte,
            ByVal sortOrder As Short,
            ByVal active As Boolean,
            ByVal status As Byte,
            ByVal functionEnum As Byte,
            ByVal zoneID As Integer,
            ByRef financialTypeMemberID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' As in the member insert, the ByRef value only sets the SmallInt type of this output
            ' parameter.
            Dim financialTypeMemberIDParameter As New SqlParameter("@financialTypeMemberID", financialTypeMemberID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSFinancialTypeMember_Insert", {
                New SqlParameter("@financialTypeID", financialTypeID),
                New SqlParameter("@financialGroupID", financialGroupID),
                New SqlParameter("@operationEnum", operationEnum),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@active", active),
                New SqlParameter("@status", status),
                New SqlParameter("@functionEnum", functionEnum),
                New SqlParameter("@zoneID", zoneID),
                financialTypeMemberIDParameter}, Nothing, transaction)
            ' A DBNull output becomes Nothing and so 0 for the Short argument; any other value is
            ' copied back to the caller.
            financialTypeMemberID = If(IsDBNull(financialTypeMemberIDParameter.Value), Nothing, financialTypeMemberIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Takes the member ID first and then the eight values Insert takes, in the same order. All
        ''' of them must be supplied on every call.
        ''' </summary>
        Public Shared Function qryMMSFinancialTypeMember_Update(
            ByVal financialTypeMemberID As Short,
            ByVal financialTypeID As Short,
            ByVal financialGroupID As Short,
            ByVal operationEnum As Byte,
            ByVal sortOrder As Short,
            ByVal active As Boolean,
            ByVal status As Byte,
            ByVal functionEnum As Byte,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSFinancialTypeMember_Update", {
                New SqlParameter("@financialTypeMemberID", financialTypeMemberID),
                New SqlParameter("@financialTypeID", financialTypeID),
                New SqlParameter("@financialGroupID", financialGroupID),
                New SqlParameter("@operationEnum", operationEnum),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@active", active),
                New SqlParameter("@status", status),
                New SqlParameter("@functionEnum", functionEnum),
                New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Runs through ExecuteReader and returns a reader, so the caller receives whatever rows
        ''' the command produces and must close the reader.
        ''' </summary>
        Public Shared Function qryMMSFinancialTypeMember_UpdateFromExisting_Reader(
            ByVal financialTypeID As Short,
            ByVal financialGroupID As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSFinancialTypeMember_UpdateFromExisting", {
                New SqlParameter("@financialTypeID", financialTypeID),
                New SqlParameter("@financialGroupID", financialGroupID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
