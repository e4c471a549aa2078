' Finds or creates void types keyed by a POS poll ID and a code. TranslateType looks the pair up
' first and inserts it only when nothing is found, passing the same optional transaction to both
' steps. Both data methods read one row into a VoidType. No exceptions are caught here, so errors
' go straight to the caller.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Data

Namespace Sales

Public Class VoidTypeService

#Region " Public "

    ''' <summary>
    ''' The description is used only when a new void type is inserted; an existing match is returned
    ''' as it is.
    ''' </summary>
    Public Shared Function TranslateType(
        ByVal pollPosID As Long,
        ByVal code As String,
        ByVal description As String,
        Optional ByVal transaction As SqlTransaction = Nothing
      ) As VoidType

        Dim existingType As VoidType = GetByCodePollPOSID(pollPosID, code, transaction)

        If Not existingType Is Nothing Then
            Return existingType
        Else
            Return InsertAndReturn(pollPosID, code, description, transaction)
        End If

    End Function

    Public Shared Function GetByCodePollPOSID( _
        ByVal pollPosID As Long, _
        ByVal code As String, _
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As VoidType

        Dim item As VoidType = Nothing

        Using reader As IDataReader = _
                VoidTypeData.qryRENVATECVoidType_GetByCodePollPOSID_Reader(pollPosID, code, transaction)

            ' Returns Nothing when no void type exists for the poll ID and code.
            If reader.Read Then
                item = New VoidType(reader)
            End If

        End Using

        Return item

    End Function

    ''' <summary>
    ''' Builds the result from the row the insert reads back, so database-set values such as the ID
    ''' are filled in.
    ''' </summary>
    Public Shared Function InsertAndReturn( _
        ByVal pollPosID As Long, _
        ByVal code As String, _
        ByVal description As String, _
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As VoidType

        Dim item As VoidType = Nothing

        Using reader As IDataReader = _
                VoidTypeData.qryRENVATECVoidType_InsertAndReturn_Reader(pollPosID, code, description, transaction)

            If reader.Read Then
                item = New VoidType(reader)
            End If

        End Using

        Return item

    End Function

#End Region

End Class

End Namespace
