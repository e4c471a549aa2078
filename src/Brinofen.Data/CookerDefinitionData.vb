Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for cooker definitions tied to an item. Insert and update take the same
    ''' seven values, and update adds the definition key.
    ''' </summary>
    Public Class CookerDefinitionData

        Public Shared Function qryMMSCookerDefinition_Delete(
            ByVal cookerDefinitionID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSCookerDefinition_Delete", {New SqlParameter("@cookerDefinitionID", cookerDefinitionID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' minQty, maxQty, cookTime and capacity are Doubles, which SqlClient sends as float
        ''' parameters. Nothing here checks that minQty is at most maxQty or that the values are
        ''' positive, so a minQty of 5 with a maxQty of 2 is sent unchanged.
        ''' </summary>
        Public Shared Function qryMMSCookerDefinition_Insert(
            ByVal cookerName As String,
            ByVal itemID As Long,
            ByVal minQty As Double,
            ByVal maxQty As Double,
            ByVal cookTime As Double,
            ByVal capacity As Double,
            ByVal preference As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSCookerDefinition_Insert", {
                New SqlParameter("@cookerName", cookerName),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@minQty", minQty),
                New SqlParameter("@maxQty", maxQty),
                New SqlParameter("@cookTime", cookTime),
                New SqlParameter("@capacity", capacity),
                New SqlParameter("@preference", preference)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the definitions for one item in a DataSet whose table name defaults to "table0".
        ''' </summary>
        Public Shared Function qryMMSCookerDefinition_ListByItem(
            ByVal itemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSCookerDefinition_ListByItem", {New SqlParameter("@itemID", itemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Unlike the allocation update, this can change itemID and so move a definition to another
        ''' item. All eight values are sent on each call, so a caller changing one field still has
        ''' to pass the current values of the rest.
        ''' </summary>
        Public Shared Function qryMMSCookerDefinition_Update(
            ByVal cookerDefinitionID As Long,
            ByVal cookerName As String,
            ByVal itemID As Long,
            ByVal minQty As Double,
            ByVal maxQty As Double,
            ByVal cookTime As Double,
            ByVal capacity As Double,
            ByVal preference As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSCookerDefinition_Update", {
                New SqlParameter("@cookerDefinitionID", cookerDefinitionID),
                New SqlParameter("@cookerName", cookerName),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@minQty", minQty),
                New SqlParameter("@maxQty", maxQty),
                New SqlParameter("@cookTime", cookTime),
                New SqlParameter("@capacity", capacity),
                New SqlParameter("@preference", preference)}, Nothing, transaction)
        End Function
    End Class

End Namespace
