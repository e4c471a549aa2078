Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.BaseSystem.Characteristics
Imports Brinofen.Data

Namespace BaseSystem.Characteristics

    ''' <summary>Characteristics (named attributes of a type) and their values, given to sales items, items and entities.</summary>
    Public Class CharacteristicService

        ''' <summary>
        ''' Which values match is decided by the query; the Using block closes the reader once the
        ''' list has been built from it.
        ''' </summary>
        Public Shared Function ListCharacteristicValuesByNameStartingWith(ByVal name As String) As CharacteristicValueList
            Using reader As IDataReader = CharacteristicData.qryRENVATECCharacteristicValue_ListByNameStartingWith_Reader(name)
                Return New CharacteristicValueList(reader)
            End Using
        End Function

        ''' <summary>Zero when no characteristic has the name.</summary>
        Public Shared Function GetCharacteristicIdByName(ByVal name As String) As Long
            ' Nothing (no row) and DBNull (a NULL value) both come back as 0.
            Dim id As Object = CharacteristicData.qryRENVATECCharacteristic_GetIDByName_Scalar(name)
            Return If(id Is Nothing OrElse IsDBNull(id), 0L, CLng(id))
        End Function

        ''' <summary>
        ''' Runs inside the caller's transaction, so it sees rows that transaction has written but
        ''' not yet committed.
        ''' </summary>
        Public Shared Function GetCharacteristicValues(ByVal characteristicId As Integer, ByVal transaction As SqlTransaction) As CharacteristicValueList
            Using reader As IDataReader = CharacteristicData.qryRENVATECCharacteristicValue_ListByCharacteristicID_Reader(characteristicId, transaction)
                Return New CharacteristicValueList(reader)
            End Using
        End Function

        ''' <summary>characteristicValues: IDs separated by commas.</summary>
        Public Shared Function ListCharacteristicValuesByIds(ByVal characteristicValues As String) As CharacteristicValueList
            ' The ID text goes to the query unparsed, for example "3,7,12".
            Using reader As IDataReader = CharacteristicData.qryRENVATECCharacteristicValue_ListByIDs_Reader(characteristicValues)
                Return New CharacteristicValueList(reader)
            End Using
        End Function

        Public Shared Function GetCharacteristicByCharacteristicValueId(ByVal characteristicValueId As Integer) As Characteristic
            Using reader As IDataReader = CharacteristicData.qryRENVATECCharacteristic_GetByCharacteristicValueID_Reader(characteristicValueId)
                ' Mapping from the reader is left to RepositoryMapper.ReadObject, and the reader
                ' is closed afterwards.
                Return Data.RepositoryMapper.ReadObject(Of Characteristic)(reader)
            End Using
        End Function

        Public Shared Function GetEntityCharacteristicsByCharacteristicId(ByVal characteristicId As Long) As EntityCharacteristicList
            Dim list As New EntityCharacteristicList
            Using reader As IDataReader = CharacteristicData.qryRENVATECEntityCharacteristic_ListByCharacteristicID_Reader(characteristicId)
                ' Each row adds one entry in the order the query returns them; no rows gives an
                ' empty list, not Nothing.
                While reader.Read()
                    ' Only EntityID and CharacteristicValueID are filled in from each row.
                    list.Add(New EntityCharacteristic With {.EntityID = CLng(reader("EntityID")), .CharacteristicValueID = CInt(reader("CharacteristicValueID"))})
                End While
            End Using
            Return list
        End Function

        ''' <summary>Removes every value given to anything for the characteristics of the type, before an import loads them afresh.</summary>
        Public Shared Sub DeleteAllCharacteristics(ByVal characteristicType As Characteristic.CharacteristicType)
            ' Runs outside any transaction, so the delete commits on its own before anything is
            ' loaded.
            CharacteristicData.qryRENVATECCharacteristic_DeleteAllByType(CInt(characteristicType))
        End Sub

        ''' <summary>The sales item ends up with exactly the characteristic values listed.</summary>
        Public Shared Sub UpdateSalesItemCharacteristics(ByVal salesItemID As Long, ByVal characteristicValueIDs As List(Of Integer))
            ' Hands the sales-item delete and insert to ReplaceCharacteristics; the entity and
            ' item methods below do the same with their own tables.
            ReplaceCharacteristics(salesItemID, characteristicValueIDs, AddressOf CharacteristicData.qryRENVATECSalesItemCharacteristic_DeleteBySalesItemID, AddressOf CharacteristicData.qryRENVATECSalesItemCharacteristic_Insert)
        End Sub

        Public Shared Sub UpdateEntityCharacteristics(ByVal entityID As Long, ByVal characteristicValueIDs As List(Of Integer))
            ReplaceCharacteristics(entityID, characteristicValueIDs, AddressOf CharacteristicData.qryRENVATECEntityCharacteristic_DeleteByEntityID, AddressOf CharacteristicData.qryRENVATECEntityCharacteristic_Insert)
        End Sub

        Public Shared Sub UpdateItemCharacteristics(ByVal itemID As Long, ByVal characteristicValueIDs As List(Of Integer))
            ReplaceCharacteristics(itemID, characteristicValueIDs, AddressOf CharacteristicData.qryRENVATECItemCharacteristic_DeleteByItemID, AddressOf CharacteristicData.qryRENVATECItemCharacteristic_Insert)
        End Sub

        ''' <summary>
        ''' Replaces an owner's values in one transaction: delete all, then insert each distinct ID.
        ''' For example, IDs {4, 9, 4} delete the old rows and insert 4 and 9 once each. An empty
        ''' list leaves the owner with no values.
        ''' </summary>
        Private Shared Sub ReplaceCharacteristics(ByVal ownerID As Long, ByVal characteristicValueIDs As List(Of Integer),
                                                  ByVal deleteAll As Func(Of Long, SqlTransaction, Integer), ByVal insert As Func(Of Long, Integer, SqlTransaction, Integer))
            Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
            Try
                ' The delete must come first, so the inserts leave exactly the listed values
                ' instead of adding to the old ones.
                deleteAll(ownerID, transaction)
                ' Distinct drops repeats so no value is inserted twice for the owner. A Nothing
                ' list throws here, which rolls back the delete.
                For Each valueID In characteristicValueIDs.Distinct()
                    insert(ownerID, valueID, transaction)
                Next
                DataUtility.CommitTransaction(transaction)
            Catch
                ' Any failure also undoes the delete, so the owner keeps its previous values, and
                ' the exception is rethrown to the caller.
                DataUtility.RollbackTransaction(transaction)
                Throw
            End Try
        End Sub

    End Class

End Namespace
