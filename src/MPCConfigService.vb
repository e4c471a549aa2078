' Passes an entity's item production settings (timings, minimum quantities, flags, sort order) to
' the data layer for insert, update, delete, listing, sort-order upsert and duplicate checks. Each
' method makes one data call under the same guard: exceptions go to the "Service Policy" handler,
' and when no rethrow is asked for the method returns its untouched default, -1 for counts,
' Nothing for the list and False for the duplicate check.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class MPCConfigService

   ''' <summary>
   ''' Codes 1 and 2 separate inventory items from sales items; the methods below take the code as a
   ''' plain Long rather than this enum.
   ''' </summary>
   Enum MPCConfigTypeID
      InventoryItem = 1
      SalesItem = 2
   End Enum


   Public Shared Function UpdateMpcConfig(ByVal divisor As Integer, ByVal holdTime As Integer, ByVal cookTime As Integer, ByVal preparationTime As Integer, ByVal projectionInterval As Integer, ByVal mPCConfigID As Long, ByVal entityID As Long, ByVal minimumHoldQuantity As Double, ByVal minimumCookQuantity As Double, ByVal productionFlag As Boolean, ByVal preparationFlag As Boolean, ByVal binFlag As Boolean, ByVal thawFlag As Boolean, ByVal sortOrder As Integer, ByVal thawTime As Double, ByVal reportDisplayType As Byte) As Integer

      ' -1 marks a failed call whose exception the policy chose not to rethrow, so it can be told
      ' apart from zero rows updated.
      Dim recordCount As Integer = -1

      Try
         recordCount = MPCConfigData.qryMMSMPC_ConfigUpdate(divisor, holdTime, cookTime, preparationTime, projectionInterval, mPCConfigID, entityID, minimumHoldQuantity, minimumCookQuantity, productionFlag, preparationFlag, binFlag, thawFlag, sortOrder, thawTime, reportDisplayType)
      Catch ex As Exception
         ' HandleException returning True asks for a rethrow; the bare Throw keeps the original
         ' stack trace.
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try

      Return recordCount
   End Function

   Public Shared Function DeleteMpcConfig(ByVal mPCConfigID As Long) As Integer

      Dim recordCount As Integer = -1

      Try
         recordCount = MPCConfigData.qryMMSMPC_ConfigDelete(mPCConfigID)
      Catch ex As Exception
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try

      Return recordCount
   End Function


   ''' <summary>
   ''' Unlike the update, the insert takes the config type, item and sales item keys plus
   ''' overrideStoreConfig, while the update finds its row by mPCConfigID and entityID instead.
   ''' </summary>
   Public Shared Function InsertMpcConfig(ByVal mPCConfigTypeID As Long, ByVal itemID As Long, _
                                          ByVal salesItemID As Long, ByVal divisor As Integer, ByVal holdTime As Integer, ByVal cookTime As Integer, ByVal preparationTime As Integer, _
                                          ByVal projectionInterval As Integer, ByVal entityID As Long, ByVal minimumHoldQuantity As Double, ByVal minimumCookQuantity As Double, _
                                          ByVal productionFlag As Boolean, ByVal preparationFlag As Boolean, ByVal binFlag As Boolean, ByVal thawFlag As Boolean, ByVal sortOrder As Integer, _
                                          ByVal thawTime As Double, ByVal reportDisplayType As Byte, ByVal overrideStoreConfig As Boolean) As Integer

      Dim recordCount As Integer = -1

      Try
         recordCount = MPCConfigData.qryMMSMPC_ConfigInsert(mPCConfigTypeID, itemID, salesItemID, divisor, holdTime, cookTime, preparationTime, projectionInterval, entityID, minimumHoldQuantity, minimumCookQuantity, productionFlag, preparationFlag, binFlag, thawFlag, sortOrder, thawTime, reportDisplayType, overrideStoreConfig)
      Catch ex As Exception
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try

      Return recordCount

   End Function

   Public Shared Function ListMpcConfig(ByVal entityId As Long) As MpcConfigList

      Dim configList As MpcConfigList = Nothing

      Try
         ' The reader is disposed when the Using block ends, right after the MpcConfigList
         ' constructor has run over it.
         Using data = MPCConfigData.qryMMSMPC_ConfigSelect_Reader(entityId)
            configList = New MpcConfigList(data)
         End Using
      Catch ex As Exception
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try

      Return configList

   End Function

   Public Shared Function InsertUpdateMpcSortOrder(ByVal entityID As Long, ByVal mpcConfigTypeID As Long, ByVal itemID As Long, ByVal salesItemID As Long, _
                                                   ByVal sortOrder As Integer) As Integer

      Dim recordCount As Integer = -1

      Try
         recordCount = MPCConfigData.qryMMSMPCSortOrder_InsertUpdate(entityID, mpcConfigTypeID, itemID, salesItemID, sortOrder)
      Catch ex As Exception
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try

      Return recordCount

   End Function

   Public Shared Function IsDuplicate(ByVal entityID As Long, ByVal mpcConfigTypeID As Long, _
                                      ByVal itemID As Long, ByVal salesItemID As Long) As Boolean

      ' Starts False, so a swallowed exception reports the item as not a duplicate.
      Dim retValue As Boolean
      Try
         ' The scalar takes entityID last, unlike this method's own parameter order; any count
         ' above zero, e.g. 1 or 2, means a matching config exists, and IIf's Object result is
         ' converted to Boolean on assignment.
         retValue = IIf(MPCConfigData.qryMMSMPC_IsDuplicateConfig_Scalar(mpcConfigTypeID, itemID, salesItemID, entityID) > 0, True, False)
      Catch ex As Exception
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try

      Return retValue

   End Function

End Class
