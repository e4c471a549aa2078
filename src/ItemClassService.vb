Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Contracts.Core
Imports Brinofen.BusinessObjects.Core
Imports Brinofen.Contracts.Services.Core
Imports Brinofen.Data.Entity
Imports Brinofen.Data.Core.Utilities
Imports Brinofen.Common
Imports Brinofen.Inventory.Services.Interfaces
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Stateless facade over item class and stocktake group data calls. Every guarded method sends
''' failures to the "Service Policy" handler. When HandleException returns True the original
''' exception is rethrown. Otherwise it is swallowed, and the method returns its starting value:
''' Nothing, -1, or a result computed from Nothing.
''' </summary>
Public Class ItemClassService

  ''' <summary>
  ''' True when the lookup returns any rows. Both the ID and the name go to the query. After a
  ''' swallowed failure the answer comes from DataSetHasRows on a Nothing DataSet.
  ''' </summary>
  Public Shared Function Exists(ByVal itemClassID As System.Int64, _
                                ByVal itemClass As System.String) _
                             As System.Boolean

    Dim dsItemClass As DataSet = Nothing

    Try

      dsItemClass = qryMMSItemClass_FindItem(itemClassID, _
                                        itemClass, _
                                        "table0", , , 0, False)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        ' A bare Throw rethrows the original exception with its stack trace intact; Throw ex
        ' would reset the trace to this line.
        Throw
      End If

    End Try

    Return ServicesUtility.DataSetHasRows(dsItemClass)

  End Function

  Public Shared Function Update(ByVal itemClassID As System.Int64, _
                                ByVal itemClass As System.String, _
                                ByVal description As System.String, _
                                ByVal itemSalesUnit As System.String, _
                                ByVal salesUnit As System.String, _
                                ByVal inventoryUnit As System.String, _
                                ByVal conversionRate As System.Double, _
                                ByVal inventoryUnitCost As System.Double, _
                                ByVal kPIItemClassID As System.Int64, _
                                ByVal itemID As System.Int64, _
                                ByVal stocktakeGroupID As Int64) _
                             As System.Int32

    ' -1 survives only when the query threw and the policy swallowed the exception.
    Dim rowcount As Int32 = -1

    Try


      rowcount = qryMMSItemClass_UpdateAll(itemClassID, _
                                           itemClass, _
                                           description, _
                                           itemSalesUnit, _
                                           salesUnit, _
                                           inventoryUnit, _
                                           conversionRate, _
                                           inventoryUnitCost, _
                                           kPIItemClassID, _
                                           itemID, _
                                           stocktakeGroupID)


    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return rowcount

  End Function

  ''' <summary>
  ''' Checks by name alone, unlike Exists, which also passes an item class ID.
  ''' </summary>
  Public Shared Function ExistsAny(ByVal itemClass As System.String) _
                        As System.Boolean

    Dim dsItemClass As DataSet = Nothing

    Try

      dsItemClass = qryMMSItemClass_FindItemAny(itemClass, _
                                                "table0", , , 0, False)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return ServicesUtility.DataSetHasRows(dsItemClass)

  End Function

  ''' <summary>
  ''' Runs outside any transaction. GetByItemClass is the variant that can join a caller's
  ''' transaction.
  ''' </summary>
  Public Shared Function GetItemClassByItemClass(ByVal itemClass As System.String) As Brinofen.BusinessObjects.ItemClass

    Dim objItemClass As Brinofen.BusinessObjects.ItemClass = Nothing

    Try

      Using dataReader As IDataReader = qryMMSItemClass_FindItemAny_Reader(itemClass)
        ' Only the first row is mapped, and later matches are ignored. No row, or a swallowed
        ' failure, returns Nothing.
        If dataReader.Read() Then objItemClass = New BusinessObjects.ItemClass(dataReader)
      End Using

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return objItemClass
  End Function

  Public Shared Function Insert(ByVal itemClass As System.String, _
                               ByVal description As System.String, _
                               ByVal itemSalesUnit As System.String, _
                               ByVal salesUnit As System.String, _
                               ByVal inventoryUnit As System.String, _
                               ByVal conversionRate As System.Double, _
                               ByVal inventoryUnitCost As System.Double, _
                               ByVal stocktakeGroupID As Int64) As System.Int32

    Dim rowcount As Int32 = -1

    Try

      rowcount = qryMMSItemClass_Insert(itemClass, description, itemSalesUnit, salesUnit, inventoryUnit, conversionRate, inventoryUnitCost, stocktakeGroupID)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return rowcount

  End Function

  Public Shared Function ListAll() As System.Data.DataSet

    Dim dsItemClass As DataSet = Nothing

    Try

      dsItemClass = qryMMSItemClass_ListAll("table0", , , 0, False)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    ' Callers get Nothing, not an empty DataSet, whenever DataSetValid rejects the result, and
    ' that includes a swallowed failure.
    If ServicesUtility.DataSetValid(dsItemClass) Then
      Return dsItemClass
    Else
      Return Nothing
    End If

  End Function

  ''' <summary>
  ''' This method gets the record by Item Class ID
  ''' </summary>
  ''' <returns>
  ''' Returns the Item Class object
  ''' </returns>
  Public Shared Function GetByItemClassID(ByVal itemClassID As Int64, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.ItemClass

    Dim objItemClass As Brinofen.BusinessObjects.ItemClass = Nothing

    Try

      ' When the caller passes a transaction, the read runs inside it and sees rows that
      ' transaction has already written.
      Using dataReader As IDataReader = ItemClassData.qryMMSItemClass_GetByItemClassID_Reader(itemClassID, transaction)

        If dataReader.Read() Then
          objItemClass = New BusinessObjects.ItemClass(dataReader)
        End If

      End Using


    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return objItemClass

  End Function

  ''' <summary>
  ''' This method lists the Item Classes linked to the Standard Items
  ''' </summary>
  ''' <returns>
  ''' Returns an instance of MMSItemClassList
  ''' </returns>
  Public Shared Function ListLinkedStandardItems(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.ItemClassList

    Dim objList As Brinofen.BusinessObjects.ItemClassList = Nothing

    Try

      Using dataReader As IDataReader = ItemClassData.qryMMSItemClass_ListLinkedStandardItems_Reader(transaction)

        ' The list consumes the reader while it is open. It must be built inside the Using
        ' block, because the reader is disposed on exit.
        objList = New Brinofen.BusinessObjects.ItemClassList(dataReader)

      End Using

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return objList

  End Function


  ''' <summary>
  ''' This method lists the Item Classes linked to the  Items with Item Mode = Recipe
  ''' </summary>
  ''' <returns>
  ''' Returns an instance of MMSItemClassList
  ''' </returns>
  Public Shared Function ListLinkedRecipeItems(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.ItemClassList

    Dim objList As Brinofen.BusinessObjects.ItemClassList = Nothing

    Try

      Using dataReader As IDataReader = ItemClassData.qryMMSItemClass_ListLinkedRecipeItems_Reader(transaction)

        objList = New Brinofen.BusinessObjects.ItemClassList(dataReader)

      End Using

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return objList

  End Function

  ''' <summary>
  ''' This method lists all Item Classes
  ''' </summary>
  ''' <returns>
  ''' Returns an instance of MMSItemClassList
  ''' </returns>
  Public Shared Function ListAllClasses(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.ItemClassList

    Dim objList As Brinofen.BusinessObjects.ItemClassList = Nothing

    Try


      Using dataReader As IDataReader = ItemClassData.qryMMSItemClass_ListAll_Reader(transaction)

        objList = New Brinofen.BusinessObjects.ItemClassList(dataReader)

      End Using

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return objList

  End Function

  ''' <summary>
  ''' This method gets the Item Class by Item Class record name
  ''' </summary>
  ''' <param name="itemClass">The Item Class to be retrieved</param>
  ''' <param name="transaction">transaction</param>
  ''' <returns>
  ''' Returns the MMSItemClass object
  ''' </returns> 
  Public Shared Function GetByItemClass(ByVal itemClass As System.String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.ItemClass

    Dim objItemClass As Brinofen.BusinessObjects.ItemClass = Nothing

    Try

      Using dataReader As IDataReader = ItemClassData.qryMMSItemClass_GetByItemClass_Reader(itemClass, transaction)
        If dataReader.Read() Then objItemClass = New BusinessObjects.ItemClass(dataReader)
      End Using

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return objItemClass

  End Function

  ''' <summary>
  ''' This method lists all kpi item classes
  ''' </summary>
  Public Shared Function ListAllKPIItemClassWithNotSet() As DataSet

    Dim dsKPIItemClass As DataSet = Nothing

    Try

      dsKPIItemClass = Brinofen.Data.Core.Administration.ItemClassRepository.KPIItemClass_ListAllWithNotSet()

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    If ServicesUtility.DataSetValid(dsKPIItemClass) Then
      Return dsKPIItemClass
    Else
      Return Nothing
    End If

  End Function

  ''' <summary>
  ''' This method lists all Items for a list item
  ''' </summary>
  Public Shared Function ListAllItemWithNotSet() As DataSet

    Dim dsItems As DataSet = Nothing

    Try

      dsItems = Brinofen.Data.Core.Administration.ItemClassRepository.Item_ListAllWithNotSet()

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    If ServicesUtility.DataSetValid(dsItems) Then
      Return dsItems
    Else
      Return Nothing
    End If

  End Function

  ''' <summary>
  ''' This method deletes an Item Class if there are no linked items and its not being used in any order or apending order.
  ''' </summary>
  ''' <param name="itemClassID">Primary key for the record being deleted</param>
  ''' <returns>
  ''' Returns:= numbers of rows deleted
  ''' </returns> 
  Public Shared Function DeleteItem(ByVal itemClassID As Int64, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As System.Int32

    ' Unlike the other methods, this has no exception policy, so any failure from the repository
    ' reaches the caller directly.
    Return Brinofen.Data.Core.Administration.ItemClassRepository.ItemClass_DeleteItem(itemClassID, transaction)

  End Function

  ''' <summary>
  ''' Gets all MMSItemClass items list
  ''' </summary>
  Public Shared Function ListAllItemClassForGrid() As System.Data.DataSet

    Dim dsItemClass As DataSet = Nothing

    Try

      dsItemClass = Brinofen.Data.Core.Administration.ItemClassRepository.qryMMSItemClass_ListAllForGrid()

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    If ServicesUtility.DataSetValid(dsItemClass) Then
      Return dsItemClass
    Else
      Return Nothing
    End If

  End Function

  ''' <summary>
  ''' Checks whether a StocktakeGroup group exists
  ''' </summary>
  ''' <param name="group">The group to find (can be a partial match)</param>
  Public Shared Function StocktakeGroup_FindItemAny(ByVal group As System.String, ByVal id As System.Int64) As DataSet

    Dim dsItemClass As DataSet = Nothing

    Try

      ' Returns the matching rows, or Nothing, rather than a Boolean. The id goes to the
      ' repository along with the group text.
      dsItemClass = Brinofen.Data.Core.Administration.ItemClassRepository.qryMMSStocktakeGroup_FindItemAny(group, id)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    If ServicesUtility.DataSetValid(dsItemClass) Then
      Return dsItemClass
    Else
      Return Nothing
    End If

  End Function

  ''' <summary>
  ''' Gets all MMSStocktakeGroup items list
  ''' </summary>
  Public Shared Function ListAllStocktakeGroup() As System.Data.DataSet

    Dim dsItemClass As DataSet = Nothing

    Try

      dsItemClass = Brinofen.Data.Core.Administration.ItemClassRepository.StocktakeGroup_ListAll()

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    If ServicesUtility.DataSetValid(dsItemClass) Then
      Return dsItemClass
    Else
      Return Nothing
    End If

  End Function

  ''' <summary>
  ''' Gets the StocktakeGroup record to edit
  ''' </summary>
  ''' <param name="id"> represents the record to edit</param>
  Public Shared Function StocktakeGroup_GetByID(ByVal id As System.Int64) As System.Data.DataSet

    Dim dsItemClass As DataSet = Nothing

    Try

      dsItemClass = Brinofen.Data.Core.Administration.ItemClassRepository.StocktakeGroup_GetByID(id)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    If ServicesUtility.DataSetValid(dsItemClass) Then
      Return dsItemClass
    Else
      Return Nothing
    End If

  End Function

  ''' <summary>
  ''' Updates a StocktakeGroup record
  ''' </summary>
  ''' <param name="id"> represents the record to update</param>
  ''' <returns>
  ''' Returns rowcount.
  ''' </returns>
  Public Shared Function UpdateStocktakeGroup(ByVal stocktakeGroup As System.String, ByVal sortOrder As Integer, ByVal id As System.Int64) As System.Int32

    Dim rowcount As Int32 = -1

    Try


      ' -1 is returned only when the policy swallows a failure; otherwise the repository's count
      ' is returned.
      rowcount = Brinofen.Data.Core.Administration.ItemClassRepository.StocktakeGroup_Update(stocktakeGroup, sortOrder, id)


    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    Return rowcount

  End Function

  ''' <summary>
  ''' Insert method to add a new StocktakeGroup group
  ''' </summary>
  Public Shared Function StocktakeGroupInsert() As System.Data.DataSet

    Dim dsItemClass As DataSet = Nothing

    Try

      ' Takes no arguments and returns a DataSet rather than a row count. The result is Nothing
      ' when DataSetValid rejects it.
      dsItemClass = Brinofen.Data.Core.Administration.ItemClassRepository.StocktakeGroup_Insert()

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    If ServicesUtility.DataSetValid(dsItemClass) Then
      Return dsItemClass
    Else
      Return Nothing
    End If

  End Function

  ''' <summary>
  ''' This method lists all StocktakeGroup not assigned for insert
  ''' </summary>
  Public Shared Function StocktakeGroupListAllForInsert(ByVal id As Int64) As System.Data.DataSet

    Dim dsStocktakeGroup As DataSet = Nothing

    Try

      dsStocktakeGroup = Brinofen.Data.Core.Administration.ItemClassRepository.qryMMSStocktakeGroup_ListAllForInsert(id)

    Catch ex As Exception

      'propagate up the Call stack
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If

    End Try

    If ServicesUtility.DataSetValid(dsStocktakeGroup) Then
      Return dsStocktakeGroup
    Else
      Return Nothing
    End If

  End Function

  ''' <summary>
  ''' Updates inventory unit cost from given item class
  ''' </summary>
  ''' <param name="itemClassIdList">The list of item class id</param>
  ''' <param name="entityId">The entity id</param>
  ''' <param name="transaction">The current transaction</param>
  Public Shared Sub UpdateEntityItemClassCost(itemClassIdList As List(Of Long), entityId As Long, transaction As SqlClient.SqlTransaction)

    ' An empty list returns at once without resolving IEntityItemClassService from the
    ' container. A Nothing list throws NullReferenceException here.
    If itemClassIdList.Count > 0 Then

      Dim entityIcService = IoC.Resolve(Of IEntityItemClassService)()

      ' This method has no exception handling. A failure on one class stops the loop and reaches
      ' the caller, and the classes before it have already been recalculated and audited.
      For Each itemClassId As Long In itemClassIdList
        Dim newCost As Decimal = entityIcService.UpdateEntityItemClassCost(entityId, itemClassId, transaction)
        ' This lookup does not pass the transaction, unlike the cost update above it.
        Dim objItemClass As Brinofen.BusinessObjects.ItemClass = GetByItemClassID(itemClassId)
        ' Each item class gets one audit entry, written right after its own cost update. The
        ' event description fills both the second and fourth arguments, and the entity ID goes
        ' last as a string. Example: class "BEEF", entity 12 and newCost 4.50 give "Item class
        ' BEEF for entity id 12 updated to 4.50.", with the number formatted by the current
        ' culture.
        AuditLogService.Insert(Now, _
                               EnumUtils(Of Brinofen.BusinessObjects.AuditItem.AuditEvent).GetDescription(Brinofen.BusinessObjects.AuditItem.AuditEvent.EntityItemClassCostUpdate), _
                               String.Format("Item class {0} for entity id {1} updated to {2}.", objItemClass.ItemClass, entityId.ToString(), newCost), _
                               EnumUtils(Of Brinofen.BusinessObjects.AuditItem.AuditEvent).GetDescription(Brinofen.BusinessObjects.AuditItem.AuditEvent.EntityItemClassCostUpdate), _
                               0, _
                               0, _
                               entityId.ToString())
      Next

    End If

  End Sub

End Class
