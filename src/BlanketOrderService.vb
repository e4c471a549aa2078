' Wraps the BlanketOrderData queries for blanket orders, which are keyed by entity and vendor.
' Each query runs inside a Try whose exceptions go to the "Service Policy" handler and are
' rethrown only when it asks. A swallowed exception leaves each method's default result (-1,
' Nothing or False).
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Public Class BlanketOrderService

    ''' <summary>
    ''' Returns the query's return code, or -1 if an exception was swallowed.
    ''' </summary>
    Public Shared Function Insert(ByVal blanketOrder As BlanketOrder) As Integer
        Dim returnCode As Integer = -1
        Try
            With blanketOrder
                returnCode = BlanketOrderData.qryRENVATECBlanketOrder_Insert(.EntityID, .VendorID, .StartDate, .EndDate, .Amount, .ExternalNo, .BlanketOrderID, Nothing, 0, False)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnCode
    End Function

    Public Shared Function ListByEntityIDVendorID(ByVal entityID As Int64, ByVal vendorID As Int64) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = BlanketOrderData.qryRENVATECBlanketOrder_ListByEntityIDVendorID(entityID, vendorID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Returns Nothing both when the query failed and when ServicesUtility.DataSetValid rejects
        ' the result.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetByEntityIDVendorIDExternalNo(ByVal entityID As Int64, ByVal vendorID As Int64, ByVal externalNo As String) As BlanketOrder
        Dim blanketOrder As BlanketOrder = Nothing
        Try
            Using dataReader = BlanketOrderData.qryRENVATECBlanketOrder_GetByEntityIDVendorIDExternalNo_Reader(entityID, vendorID, externalNo, Nothing)
                ' Only the first row is read; Nothing is returned when there is no row.
                If dataReader.Read Then
                    blanketOrder = New BlanketOrder(dataReader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return blanketOrder
    End Function

    Public Shared Function IsValidBlanketOrderNo(ByVal entityID As Int64, ByVal vendorID As Int64, ByVal blanketOrderNo As String) As Boolean
        ' True only when a matching order is found; a swallowed lookup error also yields False.
        Return Not GetByEntityIDVendorIDExternalNo(entityID, vendorID, blanketOrderNo) Is Nothing
    End Function
End Class
