' Looks up XSLT web service definitions from the task repository. The shared functions read rows
' through a data reader and build XSLTWebService objects or an XSLTWebServiceList. The nested
' wrapper puts two of these lookups behind the IXSLTWebServiceClass interface by delegating to the
' shared methods. The single-record lookups take an optional SQL transaction, use only the first
' row, and return Nothing when there is no row or when the "Service Policy" handler swallows an
' exception.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core
Imports Brinofen.Data.Core.Interfaces
Imports Brinofen.Data.Core.Extensions
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class XSLTWebServiceClass

#Region " Wrapper "

    ''' <summary>
    ''' Delegates each interface call straight to the matching shared function.
    ''' GetWebServiceByWebServiceType is not part of this wrapper.
    ''' </summary>
    Public Class XSLTWebServiceClassWrapper
        Implements IXSLTWebServiceClass

        Public Function GetWebServiceByID(ByVal taskXSLTWebServiceID As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As XSLTWebService Implements IXSLTWebServiceClass.GetWebServiceByID
            Return XSLTWebServiceClass.GetWebServiceByID(taskXSLTWebServiceID, transaction)
        End Function

        Public Function ListWebServices() As Brinofen.BusinessObjects.XSLTWebServiceList Implements IXSLTWebServiceClass.ListWebServices
            Return XSLTWebServiceClass.ListWebServices()
        End Function

    End Class

#End Region

    Public Shared Function ListWebServices() As Brinofen.BusinessObjects.XSLTWebServiceList
        ' Unlike the other lookups, this reader is not wrapped in Using and has no exception
        ' policy, so errors reach the caller directly.
        Dim dr As IDataReader = Brinofen.Data.Core.Core.ServerManager.TaskXSLTWebServiceRepository.ListTaskXSLTWebService_Reader
        Return New Brinofen.BusinessObjects.XSLTWebServiceList(dr)
    End Function
    Public Shared Function GetWebServiceByID(ByVal taskXSLTWebServiceID As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.XSLTWebService
        Dim webService As BusinessObjects.XSLTWebService = Nothing
        Try
            Using dr As IDataReader = Brinofen.Data.Core.Core.ServerManager.TaskXSLTWebServiceRepository.SelectTaskXSLTWebService_Reader(taskXSLTWebServiceID, transaction)
                If dr.Read Then
                    webService = New BusinessObjects.XSLTWebService(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return webService

    End Function
    Public Shared Function GetWebServiceByWebServiceType(ByVal webServiceType As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.XSLTWebService
        Dim webService As BusinessObjects.XSLTWebService = Nothing
        Try
            ' The query can return several services of a type, and only the first row in the order
            ' the repository returns them is used.
            Using dr As IDataReader = Brinofen.Data.Core.Core.ServerManager.TaskXSLTWebServiceRepository.ListTaskXSLTWebServiceByWebServiceType_Reader(webServiceType, transaction)
                If dr.Read Then
                    webService = New BusinessObjects.XSLTWebService(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return webService

    End Function
End Class
