Imports Brinofen.Data.Core.Inventory
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' This class responsible Interacting with DataBase for KPI Setup 
''' </summary>
Public Class KPISetupService

#Region "Insert Item class,Category and category sub group"
    ''' <summary>
    ''' This method is to insert an item class 
    ''' </summary>
    ''' <param name="KPIItemClass">ItemClass String</param>
    ''' <returns>Integer</returns>
    Public Shared Function ItemClass_Insert(ByVal KPIItemClass As String) As Integer

        ' If the policy swallows the exception, this 0 is what the caller receives. The caller
        ' then cannot tell a handled failure from a data-layer result of 0.
        Dim returnStatus As Integer = 0

        Try
            returnStatus = KPISetupData.qryMMSKPIItemClass_Insert(KPIItemClass)

        Catch ex As Exception

            ' HandleException applies the "Service Policy" configuration and returns True when
            ' that policy asks for a rethrow. When it returns False, the exception is swallowed
            ' and the method falls through to its default return value.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then

                ' A bare Throw rethrows the original exception and keeps its stack trace, unlike
                ' Throw ex.
                Throw

            End If

        End Try

        Return returnStatus

    End Function
    ''' <summary>
    ''' This method is to insert category 
    ''' </summary>
    ''' <param name="NewCategory">Category String</param>
    ''' <returns>Integer</returns>
    Public Shared Function Category_Insert(ByVal NewCategory As String) As Integer

        ' As in ItemClass_Insert, 0 reaches the caller when the policy swallows the exception.
        Dim returnStatus As Integer = 0

        Try
            returnStatus = KPISetupData.qryMMSKPICategory_Insert(NewCategory)

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then

                Throw

            End If

        End Try

        Return returnStatus

    End Function

    ''' <summary>
    ''' This method is to insert category sub group
    ''' </summary>
    ''' <param name="KPICategorySubGroup">Category sub group String</param>
    ''' <returns>Integer</returns>
    Public Shared Function CategorySubGroup_Insert(ByVal KPICategorySubGroup As String) As Integer

        ' This defaults to -1, not 0 as in the other two inserts, so a swallowed failure here
        ' reaches the caller as -1.
        Dim returnStatus As Integer = -1

        Try
            returnStatus = KPISetupData.qryMMSKPICategorySubGroup_Insert(KPICategorySubGroup)

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then

                Throw

            End If

        End Try

        Return returnStatus

    End Function
#End Region

#Region "Update Item class,Category,category sub group"
    ''' <summary>
    ''' This method is to Update an KPI category 
    ''' </summary>
    ''' <param name="ID">KPI Category ID</param>
    ''' <param name="newcategory">Category String</param>
    ''' <param name="SortOrder">sort order</param>
    ''' <param name="SubGroupID"> sub group ID </param>
    ''' <returns>returnStatus : Integer</returns>
    Public Shared Function KPICategory_Update(ByVal ID As Int64, ByVal newcategory As String, ByVal SortOrder As Integer, ByVal SubGroupID As Int64) As Integer

        ' A swallowed failure returns 0 here, as in the other updates in this class.
        Dim returnStatus As Integer = 0

        Try
            ' Arguments are positional. Keep their order in step with the data-layer parameter
            ' list, because ID and SubGroupID are both Int64 and a swap still compiles.
            returnStatus = KPISetupData.qryMMSKPICategory_Update(ID, newcategory, SortOrder, SubGroupID)

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then

                Throw

            End If

        End Try

        Return returnStatus

    End Function
    ''' <summary>
    ''' This method is to Update an KPI item class 
    ''' </summary>
    ''' <param name="ID">KPI Classification ID</param>
    ''' <param name="newItem">Classification String</param>
    ''' <param name="sortOrder">sort order</param>    
    ''' <returns>returnStatus : Integer</returns>
    Public Shared Function KPIItemClass_Update(ByVal ID As Int64, ByVal newItem As String, ByVal sortOrder As Integer) As Integer

        Dim returnStatus As Integer = 0

        Try
            returnStatus = KPISetupData.qryMMSKPIItemClass_Update(ID, newItem, sortOrder)

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then

                Throw

            End If

        End Try

        Return returnStatus

    End Function

#End Region

#Region "List kpi Itemclass, category and subclass"
    ''' <summary>
    ''' This method is to do query for Classification  
    ''' </summary>
    ''' <returns>ListClassificationDS:DataSet</returns>
    Public Shared Function KPIItemClass_ListAll() As DataSet
        ' This stays Nothing when the policy swallows an error.
        Dim ListClassificationDS As DataSet = Nothing

        Try

            ListClassificationDS = KPISetupData.qryMMSKPIItemClass_ListAll

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then

                Throw

            End If

        End Try

        ' The result is returned as it is. Unlike KPICategory_ListAll, no DataSetValid check is
        ' applied here.
        Return ListClassificationDS

    End Function

    ''' <summary>
    ''' This method is to do query for KPICategorySubGroup 
    ''' </summary>
    ''' <returns>ListCatSubDS:DataSet</returns>
    Public Shared Function KPICategorySubGroup_ListAll() As DataSet

        Dim ListCatSubDS As DataSet = Nothing
        Try
            ' No DataSetValid check follows, so the caller receives whatever the data layer
            ' returned.
            ListCatSubDS = KPISetupData.qryMMSKPICategorySubGroup_ListAll
        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ListCatSubDS
    End Function

    ''' <summary>
    ''' This method is to do fuzzysearch for KPICategorysubgroup 
    ''' </summary>
    ''' <param name="NewItem">Item subclass String</param>
    ''' <returns>FindItemDS:DataSet</returns>
    Public Shared Function KPICategorySubGroup_FindItemAny(ByVal NewItem As String) As DataSet

        Dim FindItemDS As DataSet = Nothing

        Try

            FindItemDS = KPISetupData.qryMMSKPICategorySubGroup_FindItemAny(NewItem)

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then

                Throw

            End If

        End Try

        ' Callers get Nothing both when a search error was swallowed and when DataSetValid rejects
        ' the result. They must test for Nothing before use.
        If ServicesUtility.DataSetValid(FindItemDS) Then

            Return FindItemDS

        Else

            Return Nothing

        End If

    End Function
#End Region

#Region "Update a sub group"

    ''' <summary>
    ''' This method is to Update an KPI sub group 
    ''' </summary>
    ''' <param name="ID">KPI group ID</param>
    ''' <param name="NewcategorySubGroup">category SubGroup String</param>
    ''' <param name="SortOrder">sort order</param>
    ''' <returns>returnStatus : Integer</returns>
    Public Shared Function KPICategorySubGroup_Update(ByVal ID As Int64, ByVal NewcategorySubGroup As String, ByVal SortOrder As Integer) As Integer

        ' A swallowed failure returns 0 here.
        Dim returnStatus As Integer = 0

        Try
            returnStatus = KPISetupData.qryMMSKPICategorySubGroup_Update(ID, NewcategorySubGroup, SortOrder)

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then

                Throw

            End If

        End Try

        Return returnStatus

    End Function

    ''' <summary>
    ''' This method is to do query for KPI Category whole table 
    ''' </summary>
    ''' <returns>ListCatSubDS : DataSet whole table</returns>
    Public Shared Function KPICategory_ListAll() As DataSet

        Dim ListCatSubDS As DataSet = Nothing
        Try
            ListCatSubDS = KPISetupData.qryMMSKPICategory_ListAll
        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then

                Throw

            End If
        End Try
        ' Nothing is returned both for a swallowed error and for a result that DataSetValid
        ' rejects.
        If ServicesUtility.DataSetValid(ListCatSubDS) Then

            Return ListCatSubDS
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' This method is to do query for SelectlistCategory  
    ''' </summary>
    ''' <returns>CheckSelecListDS : DataSet</returns>
    Public Shared Function KPICategorySubGroup_ListAllWithNotSet() As DataSet

        Dim CheckSelecListDS As DataSet = Nothing

        Try
            CheckSelecListDS = KPISetupData.qryMMSKPICategorySubGroup_ListAllWithNotSet
        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then

                Throw

            End If
        End Try

        ' As in KPICategory_ListAll, a swallowed error and a rejected DataSet both give Nothing.
        If ServicesUtility.DataSetValid(CheckSelecListDS) Then

            Return CheckSelecListDS
        Else
            Return Nothing
        End If

    End Function
#End Region

End Class
