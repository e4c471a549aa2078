' Reads and writes import map source systems and the instances that link an import map source and
' import entity to entity IDs, by calling the shared data query methods. Each public method runs
' one or more queries inside a Try and passes any failure to the Enterprise Library "Service
' Policy"; the method rethrows only when the policy asks for it, and otherwise returns its
' starting value. The two multi-entity methods open one SQL transaction, pass it to private
' helpers that rethrow every error, and then commit or roll back themselves. Update relies on this
' to delete and reinsert the links as a single unit.
Imports Brinofen.Data
Imports Brinofen.Data.ImportMapSourceData
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ImportMapSourceService

#Region " ImportMapSourceSystem Public Methods "

    ''' <summary>
    ''' The list is built from the reader inside the Using block, so the reader is closed once the
    ''' list holds the rows. The method returns Nothing when the policy handles an error without
    ''' rethrowing.
    ''' </summary>
    Public Shared Function ListImportMapSourceSystem_All() As ImportMapSourceSystemList

        Dim theProfiles As ImportMapSourceSystemList = Nothing

        Try
            Using reader As IDataReader = qryRENVATECImportMapSourceSystem_SelectAll_Reader()
                theProfiles = New ImportMapSourceSystemList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return theProfiles

    End Function

    ''' <summary>
    ''' Passes the source system name and ImportMapSourceID to the insert query and returns that
    ''' query's result. It returns -1 when an error is handled without a rethrow.
    ''' </summary>
    Public Shared Function InsertImportMapSourceSystem(ByVal importMapSourceSystem As Brinofen.BusinessObjects.ImportMapSourceSystem) As Integer

        Dim ReturnValue As Integer = -1

        Try
            With importMapSourceSystem
                ReturnValue = qryRENVATECImportMapSourceSystem_Insert(.SourceSystemName, .ImportMapSourceID)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ReturnValue

    End Function

    ''' <summary>
    ''' Returns the scalar existence result for the name, or the default False when the policy
    ''' handles an error without rethrowing.
    ''' </summary>
    Public Shared Function CheckImportMapSourceSystemExists(ByVal sourceSystemName As String) As Boolean
        Dim ReturnValue As Boolean

        Try
            ReturnValue = ImportMapSourceData.qryRENVATECImportMapSourceSystem_CheckExists_Scalar(sourceSystemName)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ReturnValue
    End Function

#End Region

#Region " ImportMapSourceInstance Public Methods "

    ''' <summary>
    ''' Lists instances from the query that returns every map source ID and import entity ID pair,
    ''' with no filter.
    ''' </summary>
    Public Shared Function ListImportMapSourceSystem_AllMapSourceIDImportEntityID() As ImportMapSourceInstanceList

        Dim theImportSource As ImportMapSourceInstanceList = Nothing

        Try
            Using reader As IDataReader = ImportMapSourceData.qryRENVATECImportMapSourceInstance_ListAllMapSourceIDImportEntityID_Reader()
                theImportSource = New ImportMapSourceInstanceList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return theImportSource

    End Function

    ''' <summary>
    ''' Returns only the instances that match both importMapSourceID and importEntityID, or Nothing
    ''' when an error is handled.
    ''' </summary>
    Public Shared Function ListImportMapSourceInstance(ByVal importMapSourceID As Long, ByVal importEntityID As Long) As ImportMapSourceInstanceList


        Dim theInstance As ImportMapSourceInstanceList = Nothing

        Try
            Using reader As IDataReader = qryRENVATECImportMapSourceInstance_Select_Reader(importMapSourceID, importEntityID)
                theInstance = New ImportMapSourceInstanceList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return theInstance

    End Function

    ''' <summary>
    ''' When no transaction is given, Nothing is passed to the insert query, so callers can either
    ''' enlist the insert in their own transaction or leave it out.
    ''' </summary>
    Public Shared Function InsertMapSourceInstance(ByVal importMapSourceInstance As ImportMapSourceInstance, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim ReturnValue As Integer = -1

        Try
            With importMapSourceInstance
                ReturnValue = qryRENVATECImportMapSourceInstance_Insert(.ImportMapSourceID, .ImportEntityID, .EntityID, transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ReturnValue

    End Function

    ''' <summary>
    ''' Public overload without a transaction argument. It opens its own transaction so that inserts
    ''' for all entityIds are either all committed or all rolled back.
    ''' </summary>
    Public Shared Function InsertMapSourceInstanceForMultipleEntities(ByVal importMapSourceID As Long, ByVal importEntityID As Long, ByVal entityIds As List(Of Long)) As Integer
        Dim count As Integer = 0

        ' The transaction is begun outside the Try, so a failure to begin it reaches the caller
        ' without a rollback or the service policy.
        Dim tran As SqlClient.SqlTransaction = DataUtility.BeginTransaction()

        Try
            count = InsertMapSourceInstanceForMultipleEntities(importMapSourceID, importEntityID, entityIds, tran)
            DataUtility.CommitTransaction(tran)
        Catch ex As Exception
            ' Rollback happens when an exception reaches this Catch; the private overload
            ' rethrows every failure so the commit does not run.
            DataUtility.RollbackTransaction(tran)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return count
    End Function

    ''' <summary>
    ''' Replaces the set of entity links for one map source and import entity pair. The existing
    ''' links are deleted and the new list is inserted on the same transaction. The count adds the
    ''' delete result to the insert results: if the delete reports 3 and two inserts each report 1,
    ''' the method returns 5.
    ''' </summary>
    Public Shared Function UpdateImportMapSourceInstance(ByVal importMapSourceID As Long, ByVal importEntityID As Long, ByVal entityIds As List(Of Long)) As Integer
        Dim tran As SqlClient.SqlTransaction = DataUtility.BeginTransaction()
        Dim count As Integer = 0

        Try
            count += DeleteImportMapSourceInstance(importMapSourceID, importEntityID, tran)
            count += InsertMapSourceInstanceForMultipleEntities(importMapSourceID, importEntityID, entityIds, tran)
            DataUtility.CommitTransaction(tran)
        Catch ex As Exception
            DataUtility.RollbackTransaction(tran)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return count
    End Function

    ''' <summary>
    ''' Sums the insert results for each entity ID on the caller's transaction. An empty list runs
    ''' no query and returns 0, and a Nothing list fails in the For Each and is rethrown.
    ''' </summary>
    Private Shared Function InsertMapSourceInstanceForMultipleEntities(ByVal importMapSourceID As Long, ByVal importEntityID As Long, ByVal entityIds As List(Of Long), tran As SqlClient.SqlTransaction) As Integer
        Dim count As Integer = 0

        Try
            For Each entityId In entityIds
                Dim ImportMapSourceInstance As New ImportMapSourceInstance
                ImportMapSourceInstance.ImportMapSourceID = importMapSourceID
                ImportMapSourceInstance.ImportEntityID = importEntityID
                ImportMapSourceInstance.EntityID = entityId
                count += qryRENVATECImportMapSourceInstance_Insert(ImportMapSourceInstance.ImportMapSourceID, ImportMapSourceInstance.ImportEntityID, ImportMapSourceInstance.EntityID, tran)
            Next
        Catch ex As Exception
            ' The callers own the transaction; they roll it back and apply the policy.
            Throw
        End Try

        Return count
    End Function

    ''' <summary>
    ''' Deletes every link for the map source and import entity pair on the caller's transaction and
    ''' returns the delete query's result.
    ''' </summary>
    Private Shared Function DeleteImportMapSourceInstance(ByVal importMapSourceID As Long, ByVal importEntityID As Long, tran As SqlClient.SqlTransaction) As Integer
        Dim count As Integer = 0

        Try
            count = qryRENVATECImportMapSourceInstance_Delete(importMapSourceID, importEntityID, tran)
        Catch ex As Exception
            ' The caller owns the transaction; it rolls it back and applies the policy.
            Throw
        End Try

        Return count
    End Function
#End Region


End Class
