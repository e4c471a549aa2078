' Thin service over ItemPackSizeRepository for listing, inserting and updating sales item pack
' sizes. Each method makes one repository call and passes any exception to the Enterprise Library
' "Service Policy". The exception is rethrown only when the policy says so. When the policy
' absorbs it, the caller gets Nothing for the list, or -1 for insert and update.
Imports Brinofen.BusinessObjects


Imports Brinofen.Data.Core

Namespace Inventory.InventoryItems

    Public Class PackSizeService

        Public Shared Function GetAllSalesItemPackSize() As DataSet
            Dim dsSalesItemPackSize As DataSet = Nothing

            Try
                dsSalesItemPackSize = Brinofen.Data.Core.Administration.ItemPackSizeRepository.SalesItemPackSize_ListAll()
            Catch ex As Exception
                ' HandleException returns True when the policy wants the exception propagated, and
                ' Throw then rethrows it with its stack trace intact. Otherwise execution
                ' continues with the dataset still Nothing.
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            ' A set rejected by ServicesUtility.DataSetValid comes back as Nothing, so callers
            ' have to test for Nothing before reading tables.
            If ServicesUtility.DataSetValid(dsSalesItemPackSize) Then
                Return dsSalesItemPackSize
            Else
                Return Nothing
            End If

        End Function

        Public Shared Function InsertSalesItemPackSize(ByVal salesItemPackSize As String, ByVal description As String) As Integer
            Dim ret As Integer = -1
            Try
                ret = Brinofen.Data.Core.Administration.ItemPackSizeRepository.SalesItemPackSize_Insert(salesItemPackSize, description)
            Catch ex As Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return ret

        End Function

        Public Shared Function UpdateSalesItemPackSize(ByVal SalesItemPackSizeID As Long, ByVal salesItemPackSize As String, ByVal description As String) As Integer
            Dim ret As Integer = -1
            Try
                ret = Brinofen.Data.Core.Administration.ItemPackSizeRepository.SalesItemPackSize_Update(SalesItemPackSizeID, salesItemPackSize, description)
            Catch ex As Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            Return ret

        End Function

    End Class
End Namespace
