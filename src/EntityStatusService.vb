' Wraps entity-status data calls for one entity ID: it reads the status row, a status object and
' the current period, and updates the current period or fiscal year. Each method calls one
' Data.EntityData query inside a Try block and passes any exception to the "Service Policy"
' exception policy. It rethrows only when that policy returns True; otherwise the method returns
' its default of Nothing or -1. Methods with an optional SqlTransaction pass it straight to the
' query, so the read or update can run inside the caller's transaction.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects.Descriptors.Localization
Imports Brinofen.BusinessObjects.Descriptors.Query
Imports Brinofen.Contracts
Imports Brinofen.BusinessObjects
Public Class EntityStatusService

#Region " Public Methods "

    Public Shared Function getByEntityID(ByVal entityID As Long) As DataRow

        Dim dsEntityStatus As DataSet = Nothing
        Try
            dsEntityStatus = Data.EntityData.qryMMSEntityStatus_GetByEntityID(entityID)
        Catch ex As Exception
            ' When the policy returns False, the exception is swallowed and dsEntityStatus stays
            ' Nothing, so GetFirstRow receives Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
            'do not throw.
            'let it fall through...
        End Try
        Return ServicesUtility.GetFirstRow(dsEntityStatus)
    End Function

Public Shared Function getEntityStatusByEntityID(ByVal entityID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As EntityAndStatus
Dim entityStatus As EntityAndStatus = Nothing
Try
Using rdr As IDataReader = Data.EntityData.qryMMSEntityStatus_GetByEntityID_Reader(entityID, transaction)
	' Only the first row is used; any further rows are ignored, and an empty reader leaves
	' entityStatus as Nothing.
	If rdr.Read Then
		entityStatus = New EntityAndStatus(rdr)
	End If
End Using

Catch ex As Exception
If ExceptionPolicy.HandleException(ex, "Service Policy") Then
	Throw
End If
End Try

Return entityStatus
End Function

Public Shared Function GetCurrentPeriod(ByVal entityID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As MxPeriod
Dim period As MxPeriod = Nothing
Try
' The Using block closes the reader before the Catch runs, including when the MxPeriod constructor
' throws.
Using rdr As IDataReader = Data.EntityData.qryMMSEntityStatus_GetByEntityID_mxPeriod_Reader(entityID, transaction)
	If rdr.Read Then
		period = New MxPeriod(rdr, True)
	End If
End Using

Catch ex As Exception
If ExceptionPolicy.HandleException(ex, "Service Policy") Then
	Throw
End If
End Try

Return period
End Function

    Public Shared Function GetStatus(ByVal entityID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ' The two empty arguments leave the query's middle optional parameters at their
            ' defaults so the transaction can still be passed by position.
            ds = Data.EntityData.qryMMSEntityStatus_GetByEntityID(entityID, , , transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
            'do not throw.
            'let it fall through...
        End Try

        ' A swallowed exception and a data set rejected by DataSetValid both give Nothing, so
        ' callers cannot tell the two apart.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function UpdateCurrentPeriod(ByVal entityID As Long, ByVal periodNo As Integer, _
                                               Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        ' -1 is returned only when the policy swallows a failure; otherwise the caller gets
        ' whatever the update query returns.
        Dim ret As Integer = -1
        Try
            ret = Data.EntityData.qryMMSEntityStatus_UpdateCurrentPeriod(entityID, _
                                                                         periodNo, _
                                                                         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
            'do not throw.
            'let it fall through...
        End Try
        Return ret
    End Function

    Public Shared Function UpdateCurrentFiscalYear(ByVal entityID As Long, ByVal sFiscalYear As String, ByVal periodNo As Integer, _
                                               Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        ' Uses the same -1 convention as UpdateCurrentPeriod for a failure that the policy
        ' swallows.
        Dim ret As Integer = -1
        Try
            ret = Data.EntityData.qryMMSEntityStatus_UpdateCurrentFiscalYear(entityID, sFiscalYear, periodNo, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
            'do not throw.
            'let it fall through...
        End Try
        Return ret
    End Function


#End Region

End Class
