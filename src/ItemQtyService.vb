' Wraps per-entity, per-item quantity queries and updates in shared functions. Each one passes its
' arguments to a data-layer query and routes any exception through the "Service Policy" exception
' policy. That policy either rethrows or lets the method fall through to its default result: -1,
' 0, or Nothing. Most methods take an optional SqlTransaction and pass it straight on, so their
' work joins the caller's transaction; AutoReceive and UpdateFromSupplyOrderDetail take none.
' CheckAndAdd combines the read and Insert paths so a quantity row exists before it is returned,
' and UpdateFromSupplyOrderDetail writes an audit entry after its bulk update.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Public Class ItemQtyService

  Public Shared Function ItemQty_ListByEntityIDItemID(ByVal entityID As System.Int64, _
                                                                   ByVal itemID As System.Int64, _
                                                                   Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) _
                                                               As DataRow

    ' Stays Nothing if the query throws and the policy does not rethrow, so the validity check
    ' below decides the result in that case too.
    Dim dsItemQty As DataSet = Nothing

    Try
      ' The fourth positional argument keeps its default, and the transaction is passed on so this
      ' read runs inside the caller's transaction and can see rows it has already written, which
      ' CheckAndAdd depends on.
      dsItemQty = qryMMSItemQty_ListByEntityIDItemID(entityID, itemID, "table0", , transaction)
    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    ' Returns the row from ServicesUtility.GetFirstRow only when ServicesUtility.DataSetValid
    ' accepts the DataSet; otherwise callers get Nothing, which CheckAndAdd treats as "no row
    ' yet".
    If ServicesUtility.DataSetValid(dsItemQty) Then
      Return ServicesUtility.GetFirstRow(dsItemQty)
    Else
      Return Nothing
    End If


  End Function

  Public Shared Function OnOrderDecreaseByEntity(ByVal entityID As System.Int64, _
                                                                   ByVal itemID As System.Int64, _
                                                                   ByVal qty As System.Double, _
                                                                   Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) _
                                                               As System.Int32

    ' -1 is what callers receive when the query throws and the policy swallows the exception;
    ' otherwise it holds the count the query returns.
    Dim rowcount As Int32 = -1

    Try

      rowcount = qryMMSItemQty_OnOrderDecreaseByEntity(entityID, _
                                                       itemID,
                                                       qty,
                                                       transaction)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return rowcount

  End Function

  Public Shared Function OnOrderIncreaseByEntity(ByVal entityID As System.Int64, _
                                                                   ByVal itemID As System.Int64, _
                                                                   ByVal qty As System.Double, _
                                                                   Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) _
                                                               As System.Int32


    Dim rowcount As Int32 = -1


    Try

      ' Same arguments and transaction handling as OnOrderDecreaseByEntity, calling the increase
      ' query instead.
      rowcount = qryMMSItemQty_OnOrderIncreaseByEntity(entityID, itemID, qty, transaction)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return rowcount

  End Function

  Public Shared Function AutoReceive(ByVal entityID As System.Int64, _
                                                                   ByVal itemID As System.Int64, _
                                                                   ByVal qty As System.Double, _
                                                                   ByVal authorisedBy As String) _
                                                               As System.Int32

    Dim rowcount As Int32 = -1

    Try

      ' Runs outside any caller transaction and passes authorisedBy through with the entity, item
      ' and quantity.
      rowcount = qryMMSItemQty_AutoReceiveWithAuthorisation(entityID, itemID, qty, authorisedBy)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return rowcount

  End Function

  Public Shared Function CheckAndAdd(ByVal entityID As System.Int64, _
                                                                   ByVal itemID As System.Int64, _
                                                                   Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) _
                                                            As DataRow

    Dim drItemQty As DataRow = Nothing

    Try

      ' The first lookup; when a row already exists it is returned at once and no insert is
      ' attempted.
      drItemQty = ItemQty_ListByEntityIDItemID(entityID, itemID, transaction)
      If drItemQty Is Nothing Then

        ' Insert takes itemID first and entityID second, the reverse of the lookup methods' order.
        ' The same transaction is passed so the re-read on the next line sees the new row.
        Insert(itemID, entityID, transaction)
        drItemQty = ItemQty_ListByEntityIDItemID(entityID, itemID, transaction)

        ' Nothing here means the row still could not be read after the insert, so the caller gets
        ' Nothing rather than an exception.
        If drItemQty Is Nothing Then
          Return Nothing
        Else
          Return drItemQty
        End If

      Else
        Return drItemQty
      End If

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    ' Reached only when an exception occurs and the policy does not rethrow; drItemQty then holds
    ' whatever was read before the failure, possibly Nothing.
    Return drItemQty

  End Function


  Public Shared Function Insert(ByVal itemID As System.Int64, _
                                                   ByVal entityID As System.Int64, _
                                                   Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) _
                                               As System.Int32

    ' No initial value is given, so Int32's default of 0 is returned if the policy swallows an
    ' exception, not the -1 the other writers use.
    Dim rowcount As Int32

    Try

      rowcount = qryMMSItemQty_Insert(itemID, entityID, transaction)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return rowcount

  End Function


  Public Shared Function InsertForAllEntity(ByVal itemID As System.Int64, _
                                                   Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) _
                                               As System.Int32

    Dim rowcount As Int32

    Try

      ' Only the item ID is passed, so which entities receive quantity rows is decided inside
      ' qryMMSItemQty_InsertByItem; the return is its row count, or 0 on a swallowed exception.
      rowcount = qryMMSItemQty_InsertByItem(itemID, transaction)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return rowcount

  End Function

  ''' <summary>
  ''' Get the item qty object by the primary key
  ''' </summary>
  ''' <param name="entityID">Entity Id</param>
  ''' <param name="itemID">Item Id</param>
  ''' <returns>An MMSItemQty object</returns>
  Public Shared Function GetItemQty(ByVal entityID As Int64, _
                                    ByVal itemID As Int64, _
                                    Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.ItemQty

    ' Reads the same entity/item pair as ItemQty_ListByEntityIDItemID but through a reader,
    ' mapping only the first row into an ItemQty object; Nothing means no row was found or the
    ' read failed without a rethrow.
    Dim eItemQty As BusinessObjects.ItemQty = Nothing
    Try

      'Read the item qty record into a MMSItemQty object (if a record is found)
      Using dataReader As IDataReader = ItemData.qryMMSItemQty_ListByEntityIDItemID_Reader(entityID, itemID, transaction)
        If dataReader.Read Then
          eItemQty = New BusinessObjects.ItemQty(dataReader)
        End If
      End Using

    Catch ex As Exception
      'propagate up the call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try

    Return eItemQty

  End Function

  Public Shared Function OnOrderDecreaseWithAuthorisation(ByVal tX_num As System.Int64, _
                                                   ByVal entityID As System.Int64, _
                                                   ByVal authorisedBy As String, _
                                                   Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) _
                                               As System.Int32

    Dim rowcount As Int32 = -1

    Try

      ' Keyed on tX_num and entityID rather than an item ID, so which item quantities change is
      ' decided by the query; authorisedBy is passed through unchanged.
      rowcount = qryMMSItemQty_OnOrderDecreaseWithAuthorisation(tX_num, entityID, authorisedBy, transaction)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return rowcount

  End Function

  Public Shared Function UpdateVendorShippedQty(ByVal entityID As System.Int64, _
                                                                      ByVal itemID As System.Int64, _
                                                                      ByVal qty As System.Double, _
                                                                      Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) _
                                                                  As System.Int32

    Dim rowcount As Int32 = -1

    Try

      ' Passes qty for the entity/item pair inside the optional transaction; returns the query's
      ' count or -1.
      rowcount = qryMMSItemQty_UpdateVendorShippedQty(entityID, itemID, qty, transaction)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return rowcount


  End Function


  ''' <summary>
  ''' Update the Build to Level values for the specified entity and item.
  ''' </summary>
  ''' <param name="eItemQty">An MMSItemQty object that contains the Entity and Item IDs and the Build to Level values to be updated</param>
  ''' <param name="transaction">An optional sql transaction</param>
  ''' <returns>Number of records updated</returns>
  Public Shared Function UpdateBuildToLevel(ByVal eItemQty As BusinessObjects.ItemQty, _
                                            Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Int32

    Dim rowsUpdated As Int32 = -1

    Try

      'Ensure the UOM values are in base units
      UOMConvertibleService.ConvertToBaseUnits(eItemQty)

      ' The fields are read only after ConvertToBaseUnits has run above, so the build-to, min, max
      ' and reorder quantities reach the query in whatever units that call leaves on the object.
      ' Reversing these two steps would send the values before conversion.
      With eItemQty

        rowsUpdated = ItemData.qryMMSItemQty_UpdateBuildToLevel(.EntityID, _
                                                                .ItemID, _
                                                                .BuildToLevel_qty, _
                                                                .MinLevel_qty, _
                                                                .MaxLevel_qty, _
                                                                .ReorderLevel_qty, _
                                                                transaction)

      End With

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    ' -1 means the update threw and the policy swallowed it; otherwise it is the number of rows
    ' the query updated.
    Return rowsUpdated

  End Function

  Public Shared Function UpdateFromSupplyOrderDetail(ByVal entityId As System.Int64) As System.Int32

    Dim rowcount As Int32 = -1
    Dim updateMessage As String

    Try

      ' Runs with no transaction, so the update is not tied to any caller's unit of work.
      rowcount = qryMMSItemQty_UpdateFromSupplyOrderDetail(entityId)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    ' The message is built after the Try, so a swallowed failure is still audited, reporting
    ' "Records affected = -1". CInt(entityId) in the audit call below throws OverflowException for
    ' IDs above 2,147,483,647, and because it sits outside the Try the policy never sees that
    ' exception.
    updateMessage = String.Format("Sets the OnOrder Qty to the Total BackOrder Qty for Authorised Open, and Invoiced Orders, in Online Orders. Records affected = {0}", rowcount)

    'Log automatic update into the audit log
    AuditService.Audit(New AuditableItemOrdering(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Ordering, _
                                                                    AuditItem.AuditEvent.OOForceMinOnOrderQty, _
                                                                    "Online Order - Sync On Order Qty", _
                                                                    updateMessage, _
                                                                    CInt(entityId), _
                                                                    Nothing), _
                                                 Nothing), _
                       False, _
                       Nothing)

    Return rowcount

  End Function

  ''' <summary>
  ''' Return on hand qty
  ''' </summary>
  ''' <param name="entityID">Entity ID</param>
  ''' <param name="itemID">Item ID</param>
  ''' <param name="transaction">transaction</param>
  ''' <returns>On hand qty as Double</returns>
  Public Shared Function GetItemOnHandQty(ByVal entityID As Int64, ByVal itemID As Int64, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Double

    ' Despite its name, itemAvgCost holds the on-hand quantity from the scalar query. It stays 0
    ' when an exception is swallowed, so callers see 0 both for no stock and for a failed read.
    Dim itemAvgCost As Double = 0

    Try

      itemAvgCost = ItemData.qryMMSItemCost_GetOnHandQty_Scalar(entityID, itemID, transaction)

    Catch ex As Exception
      'propagate up the call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try

    Return itemAvgCost

  End Function


End Class
