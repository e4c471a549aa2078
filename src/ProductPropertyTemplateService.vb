' Reads product property template data through the data layer and returns it to callers as either
' a DataSet or a ProductPropertyList. Each method sends any exception to the "Service Policy"
' exception-handling policy and rethrows only when that policy asks it to.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.ProductManager
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ProductPropertyTemplateService

    Public Shared Function ListAll() As DataSet

        Dim rsData As DataSet = Nothing

        Try
            rsData = ProductPropertyTemplateData.qryRENVATECProductPropertyTemplate_ListAll("table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            ' When the policy does not ask for a rethrow, the exception is swallowed and rsData
            ' stays Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Callers get Nothing both after a swallowed failure and when DataSetValid rejects the
        ' result.
        If ServicesUtility.DataSetValid(rsData) Then
            Return rsData
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function ListProductPropertiesByProductPropertyTemplateId(ByVal productPropertyTemplateId As Integer) As ProductPropertyList

        Dim oProductProperties As ProductPropertyList = Nothing

        Try
            ' Using disposes the reader even if the list constructor throws, so the list must read
            ' every row inside this block.
            Using dr As IDataReader = ProductPropertyTemplateData.qryRENVATECProductPropertyTemplate_ListProductProperties_Reader(productPropertyTemplateId, Nothing)
                oProductProperties = New ProductPropertyList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' This is still Nothing if the query or the list construction failed and the policy
        ' swallowed the exception.
        Return oProductProperties

    End Function

End Class
