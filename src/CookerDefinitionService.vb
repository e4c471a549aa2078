Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data

''' <summary>
''' Thin wrappers over CookerDefinitionData with the same "Service Policy" exception handling as
''' the cooker allocation service.
''' </summary>
Public Class CookerDefinitionService

    ''' <summary>
    ''' Returns List of CookerDefinition TYPE objects:
    ''' CookerDefinitionID
    ''' CookerName
    ''' ItemID
    ''' MinQty
    ''' MaxQty
    ''' CookTime
    ''' Capacity
    ''' Preference
    ''' </summary>
    ''' <param name="itemID">Item to look for in the CookerDefinition table.</param>
    Shared Function ListByItem(ByVal itemID As Int64) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = CookerDefinitionData.qryMMSCookerDefinition_ListByItem(itemID)
        Catch ex As Exception
            ' When the policy swallows the exception, ds stays Nothing and the method returns
            ' Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' A DataSet rejected by DataSetValid is also returned as Nothing, so Nothing does not
        ' distinguish a failure from an unusable result.
        Return If(ServicesUtility.DataSetValid(ds), ds, Nothing)
    End Function

    ''' <summary>
    ''' Remove cooker definition.
    ''' </summary>
    ''' <param name="cookerDefinitionID">CookerDefinitionID</param>
    Shared Function Delete(ByVal cookerDefinitionID As Int64) As Integer
        ' -1 is returned only when the policy swallows an exception.
        Dim val As Integer = -1

        Try
            val = CookerDefinitionData.qryMMSCookerDefinition_Delete(cookerDefinitionID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return val
    End Function

    ''' <summary>
    ''' Insert new cooker definition
    ''' </summary>
    ''' <param name="cookerName">Name of Cooker</param>
    ''' <param name="itemID">Item of the cooker.</param>
    ''' <param name="minQty">Minimum Quanitity of the cooker.</param>
    ''' <param name="maxQty">Maximum Quanitity of the cooker.</param>
    ''' <param name="cookTime">CookTime of the cooker.</param>
    ''' <param name="capacity">Capacity of the cooker.</param>
    ''' <param name="preference">Preference</param>
    Shared Function Insert(ByVal cookerName As String, ByVal itemID As Int64, ByVal minQty As Double, ByVal maxQty As Double, ByVal cookTime As Double, ByVal capacity As Double, ByVal preference As Int32) As Integer
        ' No range checks are made here on minQty, maxQty, cookTime or capacity, and the
        ' values go to the data layer as given.
        Dim val As Integer = -1

        Try
            val = CookerDefinitionData.qryMMSCookerDefinition_Insert(cookerName, itemID, minQty, maxQty, cookTime, capacity, preference)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return val
    End Function

    ''' <summary>
    ''' Updates Cooker Definition
    ''' </summary>
    ''' <param name="CookerDefinitionID">CookerDefinitionID</param>
    ''' <param name="cookerName">Name of Cooker</param>
    ''' <param name="itemID">Item of the cooker.</param>
    ''' <param name="minQty">Minimum Quanitity of the cooker.</param>
    ''' <param name="maxQty">Maximum Quanitity of the cooker.</param>
    ''' <param name="cookTime">CookTime of the cooker.</param>
    ''' <param name="capacity">Capacity of the cooker.</param>
    ''' <param name="preference">Preference</param>
    ''' <returns>Integer</returns>
    Shared Function Update(ByVal cookerDefinitionID As Int64, ByVal cookerName As String, ByVal itemID As Int64, ByVal minQty As Double, ByVal maxQty As Double, ByVal cookTime As Double, ByVal capacity As Double, ByVal preference As Int32) As Integer
        ' The argument order matches Insert, with cookerDefinitionID first. Again, -1 signals
        ' a swallowed exception.
        Dim val As Integer = -1

        Try
            val = CookerDefinitionData.qryMMSCookerDefinition_Update(cookerDefinitionID, cookerName, itemID, minQty, maxQty, cookTime, capacity, preference)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return val
    End Function

End Class
