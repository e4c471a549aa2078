Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class SupplyOrderService

    ''' <summary>
    ''' The query fills allReceived as an output value. Any non-zero value means every order for
    ''' the week ending endDate was received. A swallowed error yields False.
    ''' </summary>
    Public Shared Function CheckAllOrdersForWeekReceieved(ByVal entityId As Long, ByVal endDate As Date) As Boolean
        Dim allReceived As Integer = 0
        Try
            Brinofen.Data.SupplyOrderData.qryRENVATECSupplyOrder_CheckWeekReceived(entityId, endDate, allReceived, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return allReceived <> 0
    End Function

    ''' <summary>
    ''' Get the tax rate of an item, if taxable, else returns Double.MinValue.
    ''' </summary>
    ''' <param name="entityId">Entity where tax rate stored.</param>
    ''' <param name="itemId">Item for which taxt rates are looked.</param>
    ''' <param name="requiredDate">Date for which tax rate is required.</param>
    ''' <param name="transaction">And optional transaction.</param>
    Public Shared Function GetItemTaxRate(ByVal entityId As Long, ByVal itemId As Long, ByVal requiredDate As Date, Optional ByVal transaction As SqlTransaction = Nothing) As Double

        ' Double.MinValue is returned when tax is off for the entity, when the item has no tax
        ' record, when it is not taxable on requiredDate, or when an error is swallowed.
        Dim tax As Double = Double.MinValue

        Try
            ' Tax applies only when this entity's ApplyTaxRate setting is exactly 1. Any other
            ' value skips the item lookup.
            If ConfigurationService.GetConfigurationInteger(ConfigurationEnum.ApplyTaxRate, entityId) = 1 Then
                Dim eit As EntityItemTax = EntityItemService.GetEntityItemTax(entityId, itemId, transaction)
                If eit IsNot Nothing AndAlso eit.IsTaxable(requiredDate) Then
                    tax = eit.Tax
                End If
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return tax
    End Function

End Class
