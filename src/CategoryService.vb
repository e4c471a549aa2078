' Service entry points for KPI categories, sales item departments and item sales categories, each
' method delegating to one CategoryRepository query. Read methods return the DataSet only when
' ServicesUtility.DataSetValid accepts it, and return Nothing otherwise, so callers must test for
' Nothing rather than for an empty set. Write methods return the repository's integer, or -1 when
' the "Service Policy" swallows an exception. CheckSalesItemDeptExists reduces a scalar ID lookup
' to a Boolean.
Imports Brinofen.Data.Core.Core.SystemSetup
Imports Brinofen.Business.Entity
Imports Brinofen.Data
Imports Brinofen.Common
Imports Brinofen.Services.Core.BaseSystem
Imports Brinofen.Data.Core.BaseSystem.SystemSetup
Imports Brinofen.Data.Core.BaseSystem
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class CategoryService

    Public Shared Function GetKPICategoryListAll() As DataSet

        Dim data As DataSet = Nothing

        Try
            data = CategoryRepository.KPICategory_ListAll()
        Catch ex As Exception
            ' When the policy does not ask for a rethrow, data stays Nothing and the validity
            ' check below returns Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' A Nothing result therefore covers two cases: a data set rejected by DataSetValid and a
        ' swallowed exception.
        If ServicesUtility.DataSetValid(data) Then
            Return data
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function GetSalesItemDeptListAll() As DataSet

        Dim data As DataSet = Nothing

        Try
            data = CategoryRepository.qryRENVATECSalesItemDept_ListAll()
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(data) Then
            Return data
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' salesItemDeptID picks the row to change; the name and description replace the stored values
    ''' as given.
    ''' </summary>
    Public Shared Function UpdateSalesItemDept(ByVal salesItemDeptID As Long, ByVal salesItemDept As String, ByVal salesItemDeptDescription As String) As Integer

        Dim result As Integer = -1

        Try
            result = CategoryRepository.qryRENVATECSalesItemDept_Update(salesItemDeptID, salesItemDept, salesItemDeptDescription)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return result

    End Function

    Public Shared Function InsertSalesItemDept(ByVal salesItemDept As String, ByVal salesItemDeptDescription As String) As Integer

        Dim result As Integer = -1

        Try
            result = CategoryRepository.qryRENVATECSalesItemDept_Insert(salesItemDept, salesItemDeptDescription)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Parameters without ByVal are still passed by value in VB; applyGST travels as an Integer,
    ''' not a Boolean.
    ''' </summary>
    Public Shared Function UpdateAllItemSalesCategory(itemSalesCategoryID As Long, posCode As String, itemSalesCategory As String, description As String, applyGST As Integer, kPICategoryID As Long, salesItemDeptID As Long) As Integer
        Dim result As Integer = -1

        Try
            result = CategoryRepository.qryRENVATECItemSalesCategory_UpdateAll(itemSalesCategoryID, posCode, itemSalesCategory, description, applyGST, kPICategoryID, salesItemDeptID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Returns only the item sales categories for the given department ID, joined with their KPI
    ''' data.
    ''' </summary>
    Public Shared Function GetListByDeptWithKPI(ByVal deptID As Long) As DataSet
        Dim data As DataSet = Nothing

        Try
            data = CategoryRepository.qryItemSalesCategory_ListByDeptWithKPI(deptID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(data) Then
            Return data
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetListAllWithKPI() As DataSet
        Dim data As DataSet = Nothing

        Try
            data = CategoryRepository.qryItemSalesCategory_ListAllWithKPI()
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(data) Then
            Return data
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Only an ID above zero counts as existing. A returned 0, a negative ID, or a swallowed
    ''' exception (which leaves the initial 0) all give False.
    ''' </summary>
    Public Shared Function CheckSalesItemDeptExists(ByVal salesItemDept As String) As Boolean
        Dim salesItemDeptID As Long = 0

        Try
            salesItemDeptID = CategoryRepository.qryRENVATECSalesItemDept_GetSalesItemDeptID_Scalar(salesItemDept)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return salesItemDeptID > 0

    End Function

End Class
