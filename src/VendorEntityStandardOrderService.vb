' Creates, reads, updates, clones and deletes vendor standard orders for an entity through the
' VendorData, VendorEntityData and VendorEntityRepository data layers. Each method makes one data
' call under the "Service Policy" exception policy and returns that call's id, row or count. When
' the policy swallows an exception, the method returns its starting value instead. Insert returns
' a Decimal id from a scalar query, while CloneStandardOrder returns a Long.
Imports BusinessObjects = Brinofen.BusinessObjects
Imports Brinofen.Data.Core.Administration
Imports Brinofen.Data.Administration
Imports Brinofen.Services.Interfaces.Administration
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class VendorEntityStandardOrderService

    ''' <summary>
    ''' Methode om de standaard order te koppelen.
    ''' </summary>
    ''' <param name="vendorEntityStandardOrderId">id van de standaardorder</param>
    ''' <param name="toEntityId">id van de locatie</param>
    Public Shared Function CloneStandardOrder(ByVal vendorEntityStandardOrderId As Long, ByVal toEntityId As Long) As Long
        ' The clone call receives this variable, and the method returns the value it holds
        ' afterwards.
        Dim newStandardOrderId As Long = BusinessObjects.SimpleOrder.NOT_SAVED
        Try

            Brinofen.Data.VendorEntityData.qryMMSVendorEntityStandardOrder_Clone(vendorEntityStandardOrderId, toEntityId, newStandardOrderId)

        Catch ex As Exception
            ' The id is set to -1 before the policy runs, so a swallowed failure returns -1 rather
            ' than NOT_SAVED.
            newStandardOrderId = -1

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return newStandardOrderId
    End Function

    ''' <summary>
    ''' Returns the insert query's scalar as a Decimal, or 0 if the policy swallows an exception.
    ''' The VendorEntityStandardOrderID on so is neither read nor set here.
    ''' </summary>
    Public Shared Function Insert(ByVal so As BusinessObjects.StandardOrder) As Decimal
        Dim id As Decimal

        Try

            With so
                id = Brinofen.Data.VendorData.qryMMSVendorEntityStandardOrder_Insert_Scalar(.EntityID, .VendorID, .StandardOrder, .OrderClassID, Nothing)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return id
    End Function

    ''' <summary>
    ''' Reads only the first row and returns Nothing when the id matches no row. The constructor is
    ''' always given True as its second argument.
    ''' </summary>
    Public Shared Function ListByID(ByVal id As Long) As BusinessObjects.StandardOrder
        Dim so As BusinessObjects.StandardOrder = Nothing
        Try
            Using dr As IDataReader = Brinofen.Data.VendorData.qryMMSVendorEntityStandardOrder_ListByID_Reader(id, Nothing)
                If dr.Read Then
                    so = New Brinofen.BusinessObjects.StandardOrder(dr, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return so
    End Function

    Public Shared Function Update(ByVal so As BusinessObjects.StandardOrder) As Int32
        Dim retval As Int32 = 0

        Try

            With so
                ' Only the id, the StandardOrder value and OrderClassID are passed. EntityID and
                ' VendorID are not sent on an update.
                retval = Brinofen.Data.VendorData.qryMMSVendorEntityStandardOrder_Update(.VendorEntityStandardOrderID, .StandardOrder, .OrderClassID, Nothing, 0, False)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return retval
    End Function
    ''' <summary>
    ''' Returns the data call's result, or -1 when the policy swallows an exception.
    ''' </summary>
    Overloads Shared Function DeleteVendorEntityStandardOrder(ByVal vendorEntityStandardOrderID As Long) As Integer
        Dim result As Integer = -1

        Try
            result = Brinofen.Data.VendorEntityData.qryMMSVendorEntityStandardOrder_Delete(vendorEntityStandardOrderID, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    Public Shared Function InsertVendorEntityStandardOrderDetail(ByVal entityIDs As List(Of Long), ByVal vendorId As Long, ByVal itemId As Long, ByVal VendorCode As String) As Integer
        Dim result = 0
        ' SplitIds turns the id list and "," into the single string the repository takes. It runs
        ' before the Try, so any exception from it bypasses the policy.
        Dim strEntityIDs As String = MMS.Utilities.General.SplitIds(entityIDs, ",")

        Try
            ' The result stays 0 if the policy swallows an exception.
            result = Brinofen.Data.Core.Administration.VendorEntityRepository.InsertVendorEntityStandardOrderDetail(strEntityIDs, vendorId, itemId, VendorCode)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function
End Class
