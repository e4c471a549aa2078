' Maps a POS refund code to a stored refund type, creating the type when it is missing.
' TranslateType tries the lookup by poll POS ID and code first and calls the insert only when
' nothing is found. Both queries build the type from the first row of a data reader and accept an
' optional SQL transaction. Errors are not handled here and reach the caller.
Option Strict On
Option Explicit On

Imports Brinofen.BusinessObjects.Sales

Namespace Sales
    Public Class RefundTypeService

        ''' <summary>
        ''' The description is used only when a new type has to be created; an existing type is
        ''' returned as stored.
        ''' </summary>
        Public Shared Function TranslateType(ByVal pollPosID As Long, ByVal code As String, ByVal description As String, Optional transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.Sales.RefundType
            Dim refundType As RefundType = GetByCodePollPOSID(pollPosID, code, transaction)
            If Not refundType Is Nothing Then
                Return refundType
            Else
                Return InsertAndReturn(pollPosID, code, description, transaction)
            End If
        End Function

        Public Shared Function GetByCodePollPOSID(ByVal pollPosID As Long, ByVal code As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.Sales.RefundType
            Dim refundType As RefundType = Nothing
            ' Only the first row is read. No row gives Nothing, which TranslateType treats as a
            ' missing type.
            Using r As IDataReader = Data.Core.Sales.RefundTypeData.qryMMSRefundType_GetByCodePollPOSID_Reader(pollPosID, code, transaction)
                If r.Read() Then
                    refundType = New RefundType(r)
                End If
            End Using
            Return refundType
        End Function

        Public Shared Function InsertAndReturn(ByVal pollPosID As Long, ByVal code As String, ByVal description As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.Sales.RefundType
            Dim refundType As RefundType = Nothing
            ' The insert query returns the new row, so no second lookup is needed. If it returns
            ' no row, the result is Nothing.
            Using r As IDataReader = Data.Core.Sales.RefundTypeData.qryMMSRefundType_InsertAndReturn_Reader(pollPosID, code, description, transaction)
                If r.Read() Then
                    refundType = New RefundType(r)
                End If
            End Using
            Return refundType
        End Function

    End Class
End Namespace
