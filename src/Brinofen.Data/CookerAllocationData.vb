Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for cooker allocations. None of them take a timeout, and the list returns a
    ''' DataSet rather than a reader.
    ''' </summary>
    Public Class CookerAllocationData

        Public Shared Function qryMMSCookerAllocation_Delete(
            ByVal cookerAllocationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSCookerAllocation_Delete", {New SqlParameter("@cookerAllocationID", cookerAllocationID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends three strings and an entity ID. The new cookerAllocationID is not returned;
        ''' qryMMSCookerAllocation_ListByEntity is the shown way to read rows back.
        ''' </summary>
        Public Shared Function qryMMSCookerAllocation_Insert(
            ByVal cookerName As String,
            ByVal entityID As Long,
            ByVal position As String,
            ByVal flavour As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSCookerAllocation_Insert", {
                New SqlParameter("@cookerName", cookerName),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@position", position),
                New SqlParameter("@flavour", flavour)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCookerAllocation_ListByEntity(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Calls ExecuteDataSet without a timeout argument, unlike the ControlInfo lists.
            ' tableName defaults to "table0".
            Return DataUtility.ExecuteDataSet("qryMMSCookerAllocation_ListByEntity", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Changes position, cookerName and flavour but not entityID, so through this method an
        ''' allocation stays with the entity it was inserted for.
        ''' </summary>
        Public Shared Function qryMMSCookerAllocation_Update(
            ByVal cookerAllocationID As Long,
            ByVal position As String,
            ByVal cookerName As String,
            ByVal flavour As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSCookerAllocation_Update", {
                New SqlParameter("@cookerAllocationID", cookerAllocationID),
                New SqlParameter("@position", position),
                New SqlParameter("@cookerName", cookerName),
                New SqlParameter("@flavour", flavour)}, Nothing, transaction)
        End Function
    End Class

End Namespace
