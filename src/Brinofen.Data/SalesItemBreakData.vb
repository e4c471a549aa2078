Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Rows are keyed by the pair (salesItemBreakTypeID, salesItemID). Toppings are listed
    ''' separately by break set.
    ''' </summary>
    Public Class SalesItemBreakData

        ''' <summary>
        ''' salesItemBreakTypeID is a Long here, sent as BigInt. GetByID and the list method take it
        ''' as Integer, sent as Int, so the same id travels as different SQL types depending on the
        ''' call.
        ''' </summary>
        Public Shared Function qryMMSSalesItemBreak_Delete(
            ByVal salesItemBreakTypeID As Long,
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemBreak_Delete", {
                New SqlParameter("@salesItemBreakTypeID", salesItemBreakTypeID),
                New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same key pair as Insert and Update, whose signatures are identical. A caller
        ''' can read first to see whether a row exists and then choose which of the two to call.
        ''' </summary>
        Public Shared Function qryMMSSalesItemBreak_GetByID_Reader(
            ByVal salesItemBreakTypeID As Integer,
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesItemBreak_GetByID", {
                New SqlParameter("@salesItemBreakTypeID", salesItemBreakTypeID),
                New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All ten Decimal quantities are always sent. None is optional, so unused slots must be
        ''' passed explicitly, for example as 0D. Decimal keeps values exact, so 2.5D is sent as 2.5
        ''' rather than a binary approximation.
        ''' </summary>
        Public Shared Function qryMMSSalesItemBreak_Insert(
            ByVal salesItemBreakTypeID As Long,
            ByVal salesItemID As Long,
            ByVal quantity1 As Decimal,
            ByVal quantity2 As Decimal,
            ByVal quantity3 As Decimal,
            ByVal quantity4 As Decimal,
            ByVal quantity5 As Decimal,
            ByVal quantity6 As Decimal,
            ByVal quantity7 As Decimal,
            ByVal quantity8 As Decimal,
            ByVal quantity9 As Decimal,
            ByVal quantity10 As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Arguments are bound to @quantity1 through @quantity10 by position in the VB call.
            ' Because all ten are Decimal, swapping two arguments compiles and silently stores
            ' each value in the wrong slot.
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemBreak_Insert", {
                New SqlParameter("@salesItemBreakTypeID", salesItemBreakTypeID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@quantity1", quantity1),
                New SqlParameter("@quantity2", quantity2),
                New SqlParameter("@quantity3", quantity3),
                New SqlParameter("@quantity4", quantity4),
                New SqlParameter("@quantity5", quantity5),
                New SqlParameter("@quantity6", quantity6),
                New SqlParameter("@quantity7", quantity7),
                New SqlParameter("@quantity8", quantity8),
                New SqlParameter("@quantity9", quantity9),
                New SqlParameter("@quantity10", quantity10)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Uses the same twelve names as Insert. The key pair selects the row and the ten
        ''' quantities replace its values.
        ''' </summary>
        Public Shared Function qryMMSSalesItemBreak_Update(
            ByVal salesItemBreakTypeID As Long,
            ByVal salesItemID As Long,
            ByVal quantity1 As Decimal,
            ByVal quantity2 As Decimal,
            ByVal quantity3 As Decimal,
            ByVal quantity4 As Decimal,
            ByVal quantity5 As Decimal,
            ByVal quantity6 As Decimal,
            ByVal quantity7 As Decimal,
            ByVal quantity8 As Decimal,
            ByVal quantity9 As Decimal,
            ByVal quantity10 As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemBreak_Update", {
                New SqlParameter("@salesItemBreakTypeID", salesItemBreakTypeID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@quantity1", quantity1),
                New SqlParameter("@quantity2", quantity2),
                New SqlParameter("@quantity3", quantity3),
                New SqlParameter("@quantity4", quantity4),
                New SqlParameter("@quantity5", quantity5),
                New SqlParameter("@quantity6", quantity6),
                New SqlParameter("@quantity7", quantity7),
                New SqlParameter("@quantity8", quantity8),
                New SqlParameter("@quantity9", quantity9),
                New SqlParameter("@quantity10", quantity10)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes an Integer type id, unlike the Long in Delete. The caller must dispose the reader.
        ''' </summary>
        Public Shared Function qryMMSSalesItemBreaks_ListBySalesItemBreakTypeID_Reader(
            ByVal salesItemBreakTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesItemBreaks_ListBySalesItemBreakTypeID", {New SqlParameter("@salesItemBreakTypeID", salesItemBreakTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' breakSetId is its own Integer key, separate from the type and item ids used by the other
        ''' methods. The reader goes to the caller to dispose.
        ''' </summary>
        Public Shared Function qryMMSItemTopping_ListByBreakSetID_Reader(
            ByVal breakSetId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemTopping_ListByBreakSetID", {New SqlParameter("@breakSetId", breakSetId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
