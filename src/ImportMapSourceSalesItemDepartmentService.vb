' Reads and writes the mappings from a source system's sales item department IDs to local sales
' item department IDs for one import entity. Exceptions pass to the Enterprise Library "Service
' Policy" and are rethrown only when it says so; otherwise the list call returns Nothing and an
' insert returns -1.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ImportMapSourceSalesItemDepartmentService

#Region "Gets"
  Public Shared Function ListBySourceIDImportEntityID(ByVal importMapSourceID As Int64, ByVal importEntityID As Int64) As CustomIDMappedImportMapSourceSalesItemDepartmentList
    Dim importMapSourceSalesItemDepartments As CustomIDMappedImportMapSourceSalesItemDepartmentList = Nothing
    Try
      ' The reader is disposed by Using whether or not the list constructor throws.
      Using reader As IDataReader = ImportMapSourceData.qryRENVATECImportMapSourceSalesItemDepartment_Select_Reader(importMapSourceID, importEntityID, Nothing)
        importMapSourceSalesItemDepartments = New CustomIDMappedImportMapSourceSalesItemDepartmentList(reader, True)
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return importMapSourceSalesItemDepartments
  End Function
#End Region

#Region "Inserts"
  Public Shared Function Insert(ByVal importMapSourceSalesItemDepartment As CustomIDMappedImportMapSourceSalesItemDepartment) As Int32
    With importMapSourceSalesItemDepartment
      ' Forwards the object's fields to the overload below; assigning to Insert sets the return
      ' value.
      Insert = Insert(.ImportMapSourceID, .ImportEntityID, .SourceDepartmentID, .SalesItemDeptID)
    End With
  End Function
  Public Shared Function Insert(ByVal importMapSourceID As Int64, ByVal importEntityID As Int64, ByVal sourceSalesItemDepartmentID As String, ByVal salesItemDeptID As Int64) As Int32
    Insert = -1
    Try
      Insert = ImportMapSourceData.qryRENVATECImportMapSourceSalesItemDepartment_Insert(importMapSourceID, importEntityID, sourceSalesItemDepartmentID, salesItemDeptID, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    ' Invalidates cached department mappings after the Try block, so it also runs after a
    ' swallowed failure.
    ServiceCache.RemoveCustomIDMappedImportSalesItemDepartmentMappings("")
  End Function
#End Region

End Class
