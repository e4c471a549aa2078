Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Inventory.InventoryItems

Namespace Inventory.InventoryItems
''' -----------------------------------------------------------------------------
''' Project	 : Brinofen.Services.Inventory.InventoryItems
''' Class	 : VendorEntityItemSubstituteService
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Service layer for the vendor entity item substitute
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
    Public Class VendorEntityItemSubstituteService


        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Gets the Substitues by itemID, entityID and vendorID
        ''' </summary>
        ''' <returns>Substitues List</returns>
        ''' <param name="vendorID">The Unique ID of the vendorID to search for.</param>
        ''' <param name="entityID">The Unique ID of the entityID to search for.</param>
        ''' <param name="itemID">The Unique ID of the itemID to search for.</param>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Shared Function GetItemDetailByVendorIDItemIDEntityID(ByVal vendorID As Long, ByVal itemID As Long, ByVal entityID As Long) As VendorEntityItemSubstituteList

            ' Stays Nothing if the policy swallows an exception. Callers must tell that apart from
            ' an empty list.
            Dim list As VendorEntityItemSubstituteList = Nothing
            Try
                ' The reader is disposed when the Using block ends. The list constructor must
                ' therefore read every row it needs before returning.
                Using reader As IDataReader = Data.Core.Inventory.VendorEntityItemSubstituteRepository.qryRENVATECVendorEntityItemSubstitute_GetItemDetailsByVendorIDItemIDEntityID_Reader(itemID, vendorID, entityID)
                    list = New VendorEntityItemSubstituteList(reader)
                End Using
            Catch ex As System.Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    ' A bare Throw rethrows the original exception with its stack trace intact.
                    Throw
                End If
            End Try
            Return list
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' determines if any substitues exist for the given item to seed the store level table
        ''' </summary>
        ''' <param name="vendorID">vendor id to match on</param>
        ''' <param name="entityID">entity id to match on</param>
        ''' <param name="itemID">itemID to match on</param>
        ''' <returns>true/false</returns>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Shared Function CheckSubstituesExist(ByVal vendorID As Long, ByVal entityID As Long, ByVal itemID As Long) As Boolean
            Try
                ' If the policy swallows the exception, control reaches End Function with no
                ' Return. The function then yields False, the Boolean default, so a failed lookup
                ' reads the same as "no substitutes".
                Return Data.Core.Inventory.VendorEntityItemSubstituteRepository.qryRENVATECVendorEntityItem_CheckSubstitutesExist_Scalar(vendorID, entityID, itemID)
            Catch ex As Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        End Function

    End Class
End Namespace
