Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the promotion header procedures: two duplicate checks, two list readers and an insert
    ''' whose id is supplied by the caller.
    ''' </summary>
    Public Class PromotionsData

        ''' <summary>
        ''' Returns the scalar through CInt, so a Nothing result becomes 0 and DBNull throws. It
        ''' yields Integer, while the number check yields Boolean.
        ''' </summary>
        Public Shared Function qryMMSPromotion_CheckPromotionNameExists_Scalar(
            ByVal promotionTitle As String,
            ByVal excludePromotionID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSPromotion_CheckPromotionNameExists", {
                New SqlParameter("@promotionTitle", promotionTitle),
                New SqlParameter("@excludePromotionID", excludePromotionID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Converts the scalar with CBool: 0 gives False and any other number gives True, and the
        ''' strings "True" and "False" are parsed. A Nothing result gives False, while DBNull throws
        ''' InvalidCastException.
        ''' </summary>
        Public Shared Function qryMMSPromotion_CheckPromotionNumberExists_Scalar(
            ByVal promotionNumber As Integer,
            ByVal excludePromotionID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            Return CBool(DataUtility.ExecuteScalar("qryMMSPromotion_CheckPromotionNumberExists", {
                New SqlParameter("@promotionNumber", promotionNumber),
                New SqlParameter("@excludePromotionID", excludePromotionID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Parameterless list of promotions; the caller must close the returned reader.
        ''' </summary>
        Public Shared Function qryMMSPromotion_GetAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPromotion_GetAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lists promotion groups; the insert takes a group as a String, not as an id.
        ''' </summary>
        Public Shared Function qryMMSPromotion_GetPromotionGroups_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPromotion_GetPromotionGroups", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike the other methods in this class, it forwards a timeout. promotionNumber is
        ''' Integer and is sent as int, while promotionID is Long and is sent as bigint.
        ''' </summary>
        Public Shared Function qryMMSPromotion_Insert(
            ByVal promotionGroup As String,
            ByVal promotionTitle As String,
            ByVal promotionNumber As Integer,
            ByVal promotionID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotion_Insert", {
                New SqlParameter("@promotionGroup", promotionGroup),
                New SqlParameter("@promotionTitle", promotionTitle),
                New SqlParameter("@promotionNumber", promotionNumber),
                New SqlParameter("@promotionID", promotionID)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
