Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers over the MPC configuration procedures. Each takes an optional transaction,
    ''' forwarded last, so an insert, a duplicate check and a sort-order write can share one when
    ''' the caller supplies it.
    ''' </summary>
    Public Class MPCConfigData

        Public Shared Function qryMMSMPC_ConfigDelete(ByVal mPCConfigID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Only mPCConfigID is sent, whereas the update also sends entityID. The Long goes as
            ' BigInt, and the ExecuteNonQuery result is returned as is.
            Return DataUtility.ExecuteNonQuery("qryMMSMPC_ConfigDelete", {New SqlParameter("@mPCConfigID", mPCConfigID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Nineteen values are sent, each typed by SqlClient from its .NET type: the Long IDs as
        ''' BigInt, the Integer times and sortOrder as Int, the Double quantities and thawTime as
        ''' Float, the four flags and overrideStoreConfig as Bit, and reportDisplayType as TinyInt.
        ''' No output parameter is defined, so the new row's ID is not returned.
        ''' </summary>
        Public Shared Function qryMMSMPC_ConfigInsert(
            ByVal mPCConfigTypeID As Long,
            ByVal itemID As Long,
            ByVal salesItemID As Long,
            ByVal divisor As Integer,
            ByVal holdTime As Integer,
            ByVal cookTime As Integer,
            ByVal preparationTime As Integer,
            ByVal projectionInterval As Integer,
            ByVal entityID As Long,
            ByVal minimumHoldQuantity As Double,
            ByVal minimumCookQuantity As Double,
            ByVal productionFlag As Boolean,
            ByVal preparationFlag As Boolean,
            ByVal binFlag As Boolean,
            ByVal thawFlag As Boolean,
            ByVal sortOrder As Integer,
            ByVal thawTime As Double,
            ByVal reportDisplayType As Byte,
            ByVal overrideStoreConfig As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Values are passed through unchecked: nothing here rejects a divisor of 0 or a
            ' negative holdTime before they reach the procedure.
            Return DataUtility.ExecuteNonQuery("qryMMSMPC_ConfigInsert", {
                New SqlParameter("@mPCConfigTypeID", mPCConfigTypeID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@divisor", divisor),
                New SqlParameter("@holdTime", holdTime),
                New SqlParameter("@cookTime", cookTime),
                New SqlParameter("@preparationTime", preparationTime),
                New SqlParameter("@projectionInterval", projectionInterval),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@minimumHoldQuantity", minimumHoldQuantity),
                New SqlParameter("@minimumCookQuantity", minimumCookQuantity),
                New SqlParameter("@productionFlag", productionFlag),
                New SqlParameter("@preparationFlag", preparationFlag),
                New SqlParameter("@binFlag", binFlag),
                New SqlParameter("@thawFlag", thawFlag),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@thawTime", thawTime),
                New SqlParameter("@reportDisplayType", reportDisplayType),
                New SqlParameter("@overrideStoreConfig", overrideStoreConfig)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMPC_ConfigSelect_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The returned reader is not closed here, so the caller owns it. entityId is the only
            ' filter sent.
            Return DataUtility.ExecuteReader("qryMMSMPC_ConfigSelect", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sixteen values are sent. Unlike the insert, this call carries mPCConfigID and omits
        ''' mPCConfigTypeID, itemID, salesItemID and overrideStoreConfig, so those four cannot be
        ''' changed through it.
        ''' </summary>
        Public Shared Function qryMMSMPC_ConfigUpdate(
            ByVal divisor As Integer,
            ByVal holdTime As Integer,
            ByVal cookTime As Integer,
            ByVal preparationTime As Integer,
            ByVal projectionInterval As Integer,
            ByVal mPCConfigID As Long,
            ByVal entityID As Long,
            ByVal minimumHoldQuantity As Double,
            ByVal minimumCookQuantity As Double,
            ByVal productionFlag As Boolean,
            ByVal preparationFlag As Boolean,
            ByVal binFlag As Boolean,
            ByVal thawFlag As Boolean,
            ByVal sortOrder As Integer,
            ByVal thawTime As Double,
            ByVal reportDisplayType As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The array order differs from the insert's. SqlClient binds by @ name, so the order
            ' does not matter, but every name must match the procedure's parameter as spelled.
            Return DataUtility.ExecuteNonQuery("qryMMSMPC_ConfigUpdate", {
                New SqlParameter("@divisor", divisor),
                New SqlParameter("@holdTime", holdTime),
                New SqlParameter("@cookTime", cookTime),
                New SqlParameter("@preparationTime", preparationTime),
                New SqlParameter("@projectionInterval", projectionInterval),
                New SqlParameter("@mPCConfigID", mPCConfigID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@minimumHoldQuantity", minimumHoldQuantity),
                New SqlParameter("@minimumCookQuantity", minimumCookQuantity),
                New SqlParameter("@productionFlag", productionFlag),
                New SqlParameter("@preparationFlag", preparationFlag),
                New SqlParameter("@binFlag", binFlag),
                New SqlParameter("@thawFlag", thawFlag),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@thawTime", thawTime),
                New SqlParameter("@reportDisplayType", reportDisplayType)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMPC_IsDuplicateConfig_Scalar(
            ByVal mpcConfigTypeID As Long,
            ByVal itemID As Long,
            ByVal salesItemID As Long,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' The scalar is returned raw as Object, so the caller must handle Nothing or DBNull
            ' and convert it itself. Its four keys are the same values that qryMMSMPC_ConfigInsert
            ' and qryMMSMPCSortOrder_InsertUpdate take, though the parameter name here is spelled
            ' @mpcConfigTypeID rather than @mPCConfigTypeID.
            Return DataUtility.ExecuteScalar("qryMMSMPC_IsDuplicateConfig", {
                New SqlParameter("@mpcConfigTypeID", mpcConfigTypeID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the four key values plus sortOrder. This is a separate call from ConfigInsert and
        ''' ConfigUpdate, which also send a sortOrder, and nothing here keeps the two values in
        ''' step.
        ''' </summary>
        Public Shared Function qryMMSMPCSortOrder_InsertUpdate(
            ByVal entityID As Long,
            ByVal mpcConfigTypeID As Long,
            ByVal itemID As Long,
            ByVal salesItemID As Long,
            ByVal sortOrder As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMPCSortOrder_InsertUpdate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@mpcConfigTypeID", mpcConfigTypeID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@sortOrder", sortOrder)}, Nothing, transaction)
        End Function
    End Class

End Namespace
