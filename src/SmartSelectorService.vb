' Loads the default SmartSelector by querying with the fixed entity and mode values from
' SmartSelectorDefault and building the object from the first row read.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Hosting
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Public Class SmartSelectorService

    ''' <summary>
    ''' Both members share the value 0. VB allows this, and the call site tells them apart only by
    ''' name.
    ''' </summary>
    Public Enum SmartSelectorDefault
        EntityID = 0
        Mode = 0
    End Enum

    'Currently we are using a hard coded default for Entity/Mode choosing Entity = 0 And Mode = 0 
    Public Shared Function ListDefault() As SmartSelector
        Dim smartSelector As SmartSelector = Nothing
        Try
            Using dr As IDataReader = Brinofen.Data.SmartSelectorData.qryRENVATECSmartSelector_SelectByEntityMode_Reader(SmartSelectorDefault.EntityID, SmartSelectorDefault.Mode, Nothing)
                If dr.Read Then
                    smartSelector = New SmartSelector(dr, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
        ' Nothing when the reader returns no row, or when the exception policy swallows an error.
        Return smartSelector
    End Function

End Class
