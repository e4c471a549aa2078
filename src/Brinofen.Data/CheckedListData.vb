Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the checked-list procedures, covering checked lists, their detail rows, groups,
    ''' corrective actions and the instance records. Methods ending in _Reader return DataUtility's
    ''' IDataReader, which the caller owns and must dispose. Every other method writes through
    ''' ExecuteNonQuery and returns its Integer unchanged. Procedure names equal the method names
    ''' minus the _Reader suffix. Each call leaves the third argument as Nothing and forwards the
    ''' caller's transaction. Five insert methods return their new IDs through ByRef arguments,
    ''' which are filled from output parameters only after the call returns.
    ''' </summary>
    Public Class CheckedListData

        Public Shared Function qryMMSCheckedList_Insert(
            ByVal title As String,
            ByVal description As String,
            ByVal reportLinkName As String,
            ByVal active As Boolean,
            ByRef checkedListID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' InputOutput sends the caller's current checkedListID into the procedure and reads
            ' the procedure's value back into the same parameter. Its SQL type is inferred as
            ' bigint from the Long.
            Dim checkedListIDParameter As New SqlParameter("@checkedListID", checkedListID) With {.Direction = ParameterDirection.InputOutput}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSCheckedList_Insert", {
                New SqlParameter("@title", title),
                New SqlParameter("@description", description),
                New SqlParameter("@reportLinkName", reportLinkName),
                New SqlParameter("@active", active),
                checkedListIDParameter}, Nothing, transaction)
            ' This is read after the call: DBNull becomes 0, and otherwise CLng converts the
            ' value. For example, an output of 42 leaves checkedListID at 42, so a 0 here means no
            ' ID came back.
            checkedListID = If(IsDBNull(checkedListIDParameter.Value), 0, CLng(checkedListIDParameter.Value))
            ' The returned Integer is DataUtility's result, and the new ID travels only through
            ' checkedListID.
            Return result
        End Function

        Public Shared Function qryMMSCheckedList_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes no parameters. The reader is the caller's to consume and dispose, like every
            ' _Reader method in this class.
            Return DataUtility.ExecuteReader("qryMMSCheckedList_List", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedList_ListActive_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Differs from qryMMSCheckedList_List only in the procedure it calls, since no active
            ' flag is sent from here.
            Return DataUtility.ExecuteReader("qryMMSCheckedList_ListActive", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedList_SelectCheckedListByID_Reader(
            ByVal checkedListID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' checkedListID is an Integer here but a Long in the insert and update methods, so the
            ' inferred type is int here and bigint there. An ID above Integer range cannot be
            ' passed through this method.
            Return DataUtility.ExecuteReader("qryMMSCheckedList_SelectCheckedListByID", {New SqlParameter("@checkedListID", checkedListID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedList_Update(
            ByVal checkedListID As Long,
            ByVal title As String,
            ByVal description As String,
            ByVal reportLinkName As String,
            ByVal active As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends the same four content fields as the insert. Here checkedListID identifies the
            ' row as an input instead of being returned.
            Return DataUtility.ExecuteNonQuery("qryMMSCheckedList_Update", {
                New SqlParameter("@checkedListID", checkedListID),
                New SqlParameter("@title", title),
                New SqlParameter("@description", description),
                New SqlParameter("@reportLinkName", reportLinkName),
                New SqlParameter("@active", active)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListActionItem_SelectByActionItemID_Reader(
            ByVal actionItemID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' actionItemID is sent as an int, matching the Integer actionItemID used by
            ' qryMMSCheckedListInstance_GetByActionItemDetails_Reader.
            Return DataUtility.ExecuteReader("qryMMSCheckedListActionItem_SelectByActionItemID", {New SqlParameter("@actionItemID", actionItemID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListCorrectiveAction_ListByCheckedListID_Reader(
            ByVal checkedListID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Lists by an Integer checkedListID, so the same int-versus-bigint difference from the
            ' Long-based writes applies here.
            Return DataUtility.ExecuteReader("qryMMSCheckedListCorrectiveAction_ListByCheckedListID", {New SqlParameter("@checkedListID", checkedListID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListDetail_Delete(
            ByVal checkedListDetailID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' checkedListDetailID is a Long here, while qryMMSCheckedListDetail_SelectByID_Reader
            ' takes an Integer for the same ID.
            Return DataUtility.ExecuteNonQuery("qryMMSCheckedListDetail_Delete", {New SqlParameter("@checkedListDetailID", checkedListDetailID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListDetail_Insert(
            ByVal checkedListID As Long,
            ByVal title As String,
            ByVal sortOrder As Integer,
            ByVal answerType As String,
            ByVal allowedValues As String,
            ByVal minScore As Decimal,
            ByVal maxScore As Decimal,
            ByVal minAcceptable As Decimal,
            ByVal maxAcceptable As Decimal,
            ByVal weight As Decimal,
            ByVal standard As String,
            ByVal checkedListCorrectiveActionID As Long,
            ByVal question As String,
            ByVal help As String,
            ByVal isOptional As Boolean,
            ByVal checkedListDetailCategoryID As Long,
            ByVal checkedListDetailSubCategoryID As Long,
            ByVal canAssignUser As Boolean,
            ByRef identity As Nullable(Of Integer),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The identity parameter is declared as Output with an explicit SqlDbType.Int, so its
            ' type is fixed rather than inferred and the caller supplies no starting value.
            Dim identityParameter As New SqlParameter("@identity", SqlDbType.Int) With {.Direction = ParameterDirection.Output}
            ' minScore, maxScore, minAcceptable, maxAcceptable and weight are Decimals, so
            ' SqlClient infers decimal parameters sized from each value. Strings such as
            ' allowedValues and standard are sent as given, and Nothing is not mapped to
            ' DBNull.Value.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSCheckedListDetail_Insert", {
                New SqlParameter("@checkedListID", checkedListID),
                New SqlParameter("@title", title),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@answerType", answerType),
                New SqlParameter("@allowedValues", allowedValues),
                New SqlParameter("@minScore", minScore),
                New SqlParameter("@maxScore", maxScore),
                New SqlParameter("@minAcceptable", minAcceptable),
                New SqlParameter("@maxAcceptable", maxAcceptable),
                New SqlParameter("@weight", weight),
                New SqlParameter("@standard", standard),
                New SqlParameter("@checkedListCorrectiveActionID", checkedListCorrectiveActionID),
                New SqlParameter("@question", question),
                New SqlParameter("@help", help),
                New SqlParameter("@isOptional", isOptional),
                New SqlParameter("@checkedListDetailCategoryID", checkedListDetailCategoryID),
                New SqlParameter("@checkedListDetailSubCategoryID", checkedListDetailSubCategoryID),
                New SqlParameter("@canAssignUser", canAssignUser),
                identityParameter}, Nothing, transaction)
            ' If resolves to Object here, so a DBNull output yields Nothing and leaves identity
            ' without a value, while an int output is unboxed into it. For example, an output of
            ' 15 sets identity to 15.
            identity = If(IsDBNull(identityParameter.Value), Nothing, identityParameter.Value)
            ' Returns DataUtility's result, so the new detail ID is available only through
            ' identity.
            Return result
        End Function

        Public Shared Function qryMMSCheckedListDetail_ListByCheckedListID_Reader(
            ByVal checkedListID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes an Integer checkedListID, as the other checked-list readers do, while the
            ' detail insert and update send it as a Long.
            Return DataUtility.ExecuteReader("qryMMSCheckedListDetail_ListByCheckedListID", {New SqlParameter("@checkedListID", checkedListID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListDetail_SelectByID_Reader(
            ByVal checkedListDetailID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' checkedListDetailID is an Integer here, so a Long ID from the delete or update side
            ' must fit Integer range before it can be looked up.
            Return DataUtility.ExecuteReader("qryMMSCheckedListDetail_SelectByID", {New SqlParameter("@checkedListDetailID", checkedListDetailID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListDetail_Update(
            ByVal checkedListDetailID As Long,
            ByVal checkedListID As Long,
            ByVal title As String,
            ByVal sortOrder As Integer,
            ByVal answerType As String,
            ByVal allowedValues As String,
            ByVal minScore As Decimal,
            ByVal maxScore As Decimal,
            ByVal minAcceptable As Decimal,
            ByVal maxAcceptable As Decimal,
            ByVal weight As Decimal,
            ByVal standard As String,
            ByVal checkedListCorrectiveActionID As Long,
            ByVal question As String,
            ByVal help As String,
            ByVal isOptional As Boolean,
            ByVal checkedListDetailCategoryID As Long,
            ByVal checkedListDetailSubCategoryID As Long,
            ByVal canAssignUser As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes every field the insert takes, plus checkedListDetailID, and returns no
            ' identity. The same rules for Decimal inference and for strings sent as given apply.
            Return DataUtility.ExecuteNonQuery("qryMMSCheckedListDetail_Update", {
                New SqlParameter("@checkedListDetailID", checkedListDetailID),
                New SqlParameter("@checkedListID", checkedListID),
                New SqlParameter("@title", title),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@answerType", answerType),
                New SqlParameter("@allowedValues", allowedValues),
                New SqlParameter("@minScore", minScore),
                New SqlParameter("@maxScore", maxScore),
                New SqlParameter("@minAcceptable", minAcceptable),
                New SqlParameter("@maxAcceptable", maxAcceptable),
                New SqlParameter("@weight", weight),
                New SqlParameter("@standard", standard),
                New SqlParameter("@checkedListCorrectiveActionID", checkedListCorrectiveActionID),
                New SqlParameter("@question", question),
                New SqlParameter("@help", help),
                New SqlParameter("@isOptional", isOptional),
                New SqlParameter("@checkedListDetailCategoryID", checkedListDetailCategoryID),
                New SqlParameter("@checkedListDetailSubCategoryID", checkedListDetailSubCategoryID),
                New SqlParameter("@canAssignUser", canAssignUser)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This unparameterised lookup, and the sub-category one below it, are named after the
        ''' checkedListDetailCategoryID and checkedListDetailSubCategoryID values that the detail
        ''' insert and update send.
        ''' </summary>
        Public Shared Function qryMMSCheckedListDetailCategory_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSCheckedListDetailCategory_List", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListDetailSubCategory_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSCheckedListDetailSubCategory_List", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListGroup_Delete(
            ByVal groupID As Long,
            ByVal checkedListID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes the same groupID/checkedListID pair as qryMMSCheckedListGroup_Insert, and both
            ' values are sent as bigint.
            Return DataUtility.ExecuteNonQuery("qryMMSCheckedListGroup_Delete", {New SqlParameter("@groupID", groupID), New SqlParameter("@checkedListID", checkedListID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListGroup_Insert(
            ByVal groupID As Long,
            ByVal checkedListID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Has no output parameter, so the caller learns nothing about the new link beyond
            ' DataUtility's Integer result.
            Return DataUtility.ExecuteNonQuery("qryMMSCheckedListGroup_Insert", {New SqlParameter("@groupID", groupID), New SqlParameter("@checkedListID", checkedListID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListGroup_ListByCheckedList_Reader(
            ByVal checkedListID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Lists group links for an Integer checkedListID, while the group insert and delete
            ' send it as a Long.
            Return DataUtility.ExecuteReader("qryMMSCheckedListGroup_ListByCheckedList", {New SqlParameter("@checkedListID", checkedListID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListInstance_CreateFromActionItemInstance_Reader(
            ByVal actionItemInstanceID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Although its procedure name says create, this runs through ExecuteReader, so any
            ' rows the procedure returns reach the caller through the returned reader rather than
            ' an output parameter.
            Return DataUtility.ExecuteReader("qryMMSCheckedListInstance_CreateFromActionItemInstance", {New SqlParameter("@actionItemInstanceID", actionItemInstanceID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListInstance_Get_Reader(
            ByVal checkedListInstanceID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' checkedListInstanceID is an Integer here, while qryMMSCheckedListInstance_Insert
            ' hands it back as a Long.
            Return DataUtility.ExecuteReader("qryMMSCheckedListInstance_Get", {New SqlParameter("@checkedListInstanceID", checkedListInstanceID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListInstance_GetByActionItemDetails_Reader(
            ByVal entityID As Long,
            ByVal actionItemID As Integer,
            ByVal actionItemDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' actionItemDate is sent as a full DateTime, and any time-of-day part is passed
            ' through rather than truncated here.
            Return DataUtility.ExecuteReader("qryMMSCheckedListInstance_GetByActionItemDetails", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@actionItemID", actionItemID),
                New SqlParameter("@actionItemDate", actionItemDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListInstance_GetWithDetails_2_Reader(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' This _2 variant sends an entityID with a startDate/endDate pair rather than a userID
            ' and a single day. Both bounds go through unchanged, so any inclusive or exclusive
            ' handling is left to the procedure.
            Return DataUtility.ExecuteReader("qryMMSCheckedListInstance_GetWithDetails_2", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListInstance_GetWithDetails_Reader(
            ByVal entityID As Long,
            ByVal userID As Long,
            ByVal day As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' day is a Date and is sent with whatever time part it carries, since nothing here
            ' strips it.
            Return DataUtility.ExecuteReader("qryMMSCheckedListInstance_GetWithDetails", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@day", day)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListInstance_Insert(
            ByVal actionItemInstanceID As Long,
            ByVal title As String,
            ByVal description As String,
            ByVal isComplete As Boolean,
            ByVal userID As Long,
            ByVal completionDate As DateTime,
            ByVal notes As String,
            ByVal reportLinkName As String,
            ByVal entityID As Long,
            ByRef checkedListInstanceID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Follows the same InputOutput pattern as qryMMSCheckedList_Insert: the caller's
            ' initial checkedListInstanceID is sent in, and the procedure's value replaces it.
            Dim checkedListInstanceIDParameter As New SqlParameter("@checkedListInstanceID", checkedListInstanceID) With {.Direction = ParameterDirection.InputOutput}
            ' completionDate is a non-nullable DateTime, so an instance that is not complete still
            ' sends a date. Because SqlClient infers SQL datetime from it, an uninitialised Date
            ' falls below that type's range and the call fails.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSCheckedListInstance_Insert", {
                New SqlParameter("@actionItemInstanceID", actionItemInstanceID),
                New SqlParameter("@title", title),
                New SqlParameter("@description", description),
                New SqlParameter("@isComplete", isComplete),
                New SqlParameter("@userID", userID),
                New SqlParameter("@completionDate", completionDate),
                New SqlParameter("@notes", notes),
                New SqlParameter("@reportLinkName", reportLinkName),
                New SqlParameter("@entityID", entityID),
                checkedListInstanceIDParameter}, Nothing, transaction)
            ' DBNull maps to 0, and otherwise CLng converts the value. For example, an output of 7
            ' sets checkedListInstanceID to 7.
            checkedListInstanceID = If(IsDBNull(checkedListInstanceIDParameter.Value), 0, CLng(checkedListInstanceIDParameter.Value))
            Return result
        End Function

        Public Shared Function qryMMSCheckedListInstance_ListAuthorisingGroups_Reader(
            ByVal checkedListInstanceID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes an Integer checkedListInstanceID, so a Long ID returned by the insert must be
            ' narrowed by the caller before it can be passed here.
            Return DataUtility.ExecuteReader("qryMMSCheckedListInstance_ListAuthorisingGroups", {New SqlParameter("@checkedListInstanceID", checkedListInstanceID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListInstance_Update(
            ByVal checkedListInstanceID As Long,
            ByVal actionItemInstanceID As Long,
            ByVal title As String,
            ByVal description As String,
            ByVal isComplete As Boolean,
            ByVal userID As Long,
            ByVal completionDate As DateTime,
            ByVal notes As String,
            ByVal reportLinkName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends the fields that the insert sets, except entityID, which is not part of this
            ' call and cannot be changed through it.
            Return DataUtility.ExecuteNonQuery("qryMMSCheckedListInstance_Update", {
                New SqlParameter("@checkedListInstanceID", checkedListInstanceID),
                New SqlParameter("@actionItemInstanceID", actionItemInstanceID),
                New SqlParameter("@title", title),
                New SqlParameter("@description", description),
                New SqlParameter("@isComplete", isComplete),
                New SqlParameter("@userID", userID),
                New SqlParameter("@completionDate", completionDate),
                New SqlParameter("@notes", notes),
                New SqlParameter("@reportLinkName", reportLinkName)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListInstanceCorrectiveAction_Insert(
            ByVal checkedListInstanceID As Long,
            ByVal title As String,
            ByVal question As String,
            ByVal help As String,
            ByVal answerType As String,
            ByVal allowedValues As String,
            ByVal isComplete As Boolean,
            ByVal isOptional As Boolean,
            ByVal completionDate As DateTime,
            ByVal textAnswer As String,
            ByVal canAssignUser As Boolean,
            ByVal assignedTaskUserID As Long,
            ByRef identity As Nullable(Of Integer),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Follows the same Output identity pattern as qryMMSCheckedListDetail_Insert, with the
            ' type fixed as int instead of inferred.
            Dim identityParameter As New SqlParameter("@identity", SqlDbType.Int) With {.Direction = ParameterDirection.Output}
            ' assignedTaskUserID is a plain Long, so "no assigned user" has to be expressed by the
            ' caller as some Long value. canAssignUser travels alongside it as a separate Boolean.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSCheckedListInstanceCorrectiveAction_Insert", {
                New SqlParameter("@checkedListInstanceID", checkedListInstanceID),
                New SqlParameter("@title", title),
                New SqlParameter("@question", question),
                New SqlParameter("@help", help),
                New SqlParameter("@answerType", answerType),
                New SqlParameter("@allowedValues", allowedValues),
                New SqlParameter("@isComplete", isComplete),
                New SqlParameter("@isOptional", isOptional),
                New SqlParameter("@completionDate", completionDate),
                New SqlParameter("@textAnswer", textAnswer),
                New SqlParameter("@canAssignUser", canAssignUser),
                New SqlParameter("@assignedTaskUserID", assignedTaskUserID),
                identityParameter}, Nothing, transaction)
            ' A DBNull output leaves identity without a value, and otherwise the int output is
            ' unboxed into it, just as in the detail insert.
            identity = If(IsDBNull(identityParameter.Value), Nothing, identityParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSCheckedListInstanceDetail_Insert(
            ByVal checkedListInstanceID As Long,
            ByVal title As String,
            ByVal question As String,
            ByVal help As String,
            ByVal sortOrder As Integer,
            ByVal answerType As String,
            ByVal allowedValues As String,
            ByVal minScore As Decimal,
            ByVal maxScore As Decimal,
            ByVal minAcceptable As Decimal,
            ByVal maxAcceptable As Decimal,
            ByVal weight As Decimal,
            ByVal standard As String,
            ByVal comment As String,
            ByVal isComplete As Boolean,
            ByVal isOptional As Boolean,
            ByVal completionDate As DateTime,
            ByVal textAnswer As String,
            ByVal numericAnswer As Decimal,
            ByVal checkedListInstanceCorrectiveActionID As Nullable(Of Long),
            ByVal checkedListDetailCategoryID As Long,
            ByVal checkedListDetailSubCategoryID As Long,
            ByVal canAssignUser As Boolean,
            ByVal assignedTaskUserID As Long,
            ByVal completedByUserID As Long,
            ByRef identity As Nullable(Of Integer),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The identity parameter is Output with a fixed int type, so the new instance-detail
            ' ID is returned only through this parameter and never through the Integer result.
            Dim identityParameter As New SqlParameter("@identity", SqlDbType.Int) With {.Direction = ParameterDirection.Output}
            ' This call repeats the template fields of qryMMSCheckedListDetail_Insert and adds the
            ' answer and completion values, so everything the instance-detail row needs goes in
            ' one call. checkedListInstanceCorrectiveActionID is Nullable(Of Long): when it has a
            ' value it is boxed as a Long, and when it has none it boxes to Nothing, so the
            ' parameter's Value is Nothing rather than DBNull.Value. The other IDs here are plain
            ' Longs.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSCheckedListInstanceDetail_Insert", {
                New SqlParameter("@checkedListInstanceID", checkedListInstanceID),
                New SqlParameter("@title", title),
                New SqlParameter("@question", question),
                New SqlParameter("@help", help),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@answerType", answerType),
                New SqlParameter("@allowedValues", allowedValues),
                New SqlParameter("@minScore", minScore),
                New SqlParameter("@maxScore", maxScore),
                New SqlParameter("@minAcceptable", minAcceptable),
                New SqlParameter("@maxAcceptable", maxAcceptable),
                New SqlParameter("@weight", weight),
                New SqlParameter("@standard", standard),
                New SqlParameter("@comment", comment),
                New SqlParameter("@isComplete", isComplete),
                New SqlParameter("@isOptional", isOptional),
                New SqlParameter("@completionDate", completionDate),
                New SqlParameter("@textAnswer", textAnswer),
                New SqlParameter("@numericAnswer", numericAnswer),
                New SqlParameter("@checkedListInstanceCorrectiveActionID", checkedListInstanceCorrectiveActionID),
                New SqlParameter("@checkedListDetailCategoryID", checkedListDetailCategoryID),
                New SqlParameter("@checkedListDetailSubCategoryID", checkedListDetailSubCategoryID),
                New SqlParameter("@canAssignUser", canAssignUser),
                New SqlParameter("@assignedTaskUserID", assignedTaskUserID),
                New SqlParameter("@completedByUserID", completedByUserID),
                identityParameter}, Nothing, transaction)
            ' Uses the same mapping as the other identity outputs: DBNull leaves identity without
            ' a value. For example, an output of 230 sets identity to 230.
            identity = If(IsDBNull(identityParameter.Value), Nothing, identityParameter.Value)
            ' DataUtility's Integer is returned unchanged, separate from the new ID in identity.
            Return result
        End Function

        Public Shared Function qryMMSCheckedListInstanceDetail_ListByCheckedListInstanceID_Reader(
            ByVal checkedListInstanceID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes an Integer checkedListInstanceID, so the Long from
            ' qryMMSCheckedListInstance_Insert must fit Integer range before it is passed here.
            Return DataUtility.ExecuteReader("qryMMSCheckedListInstanceDetail_ListByCheckedListInstanceID", {New SqlParameter("@checkedListInstanceID", checkedListInstanceID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCheckedListInstanceDetail_Update(
            ByVal checkedListInstanceDetailID As Long,
            ByVal isComplete As Boolean,
            ByVal textAnswer As String,
            ByVal numericAnswer As Decimal,
            ByVal canAssignUser As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Only isComplete, the two answers and canAssignUser are sent. Title, scores,
            ' completionDate, completedByUserID and the other fields set at insert cannot be
            ' changed through this method.
            Return DataUtility.ExecuteNonQuery("qryMMSCheckedListInstanceDetail_Update", {
                New SqlParameter("@checkedListInstanceDetailID", checkedListInstanceDetailID),
                New SqlParameter("@isComplete", isComplete),
                New SqlParameter("@textAnswer", textAnswer),
                New SqlParameter("@numericAnswer", numericAnswer),
                New SqlParameter("@canAssignUser", canAssignUser)}, Nothing, transaction)
        End Function
    End Class

End Namespace
