' Finds or creates petty cash sub types keyed by a POS poll ID, a petty cash type ID and a code.
' TranslateType first calls GetByCodePollPOSID and calls InsertAndReturn only when the lookup
' yields Nothing. Every method builds its PettyCashSubType from the first row of a data reader.
' Each passes the optional SqlTransaction through, so the lookup and the insert can run inside one
' caller-owned transaction. No exceptions are caught here, so data layer errors reach the caller
' unchanged.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Data

Namespace Sales

Public Class PettyCashSubTypeService

#Region " Public "

    ''' <summary>
    ''' Returns the existing sub type for the poll ID, type and code, or inserts one with the given
    ''' description and returns the inserted row. The description is used only when inserting and
    ''' never updates an existing row.
    ''' </summary>
    Public Shared Function TranslateType(
        ByVal pettyCashTypeID As Int32,
        ByVal pollPosID As Int64,
        ByVal code As String,
        ByVal description As String,
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As PettyCashSubType

        ' GetByCodePollPOSID takes the poll ID first and the type ID second, the reverse of this
        ' method's parameters, so the arguments are swapped here on purpose.
        Dim existingSubType As PettyCashSubType = GetByCodePollPOSID(pollPosID, pettyCashTypeID, code, transaction)

        If Not existingSubType Is Nothing Then
            Return existingSubType
        Else
            ' If the insert yields no row, the caller gets Nothing.
            Return InsertAndReturn(pettyCashTypeID, pollPosID, code, description, transaction)
        End If

    End Function

    Public Shared Function GetByCodePollPOSID(
        ByVal pollPosID As Int64,
        ByVal pettyCashTypeId As Int32,
        ByVal code As String,
        Optional ByVal transaction As SqlTransaction = Nothing
      ) As PettyCashSubType

        Dim item As PettyCashSubType = Nothing

        Using reader As IDataReader =
                PettyCashSubTypeData.qryRENVATECPettyCashSubType_GetByCodePollPOSID_Reader(pollPosID, pettyCashTypeId, code, transaction)

            ' Only the first row is read; when the query yields no rows, the method returns
            ' Nothing.
            If reader.Read Then
                item = New PettyCashSubType(reader)
            End If

        End Using

        Return item

    End Function

    ''' <summary>
    ''' Reads a single sub type by its ID and returns Nothing when no row comes back.
    ''' </summary>
    Public Shared Function GetByID(
        ByVal pettyCashSubTypeID As Int32,
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As PettyCashSubType

        Dim item As PettyCashSubType = Nothing

        Using reader As IDataReader =
                PettyCashSubTypeData.qryRENVATECPettyCashSubType_GetByID_Reader(pettyCashSubTypeID, transaction)

            If reader.Read Then
                item = New PettyCashSubType(reader)
            End If

        End Using

        Return item

    End Function


    ''' <summary>
    ''' Inserts a sub type and builds the returned object from the row the query reads back, so the
    ''' caller gets values set by the database, such as the new ID.
    ''' </summary>
    Public Shared Function InsertAndReturn(
        ByVal pettyCashTypeID As Int32,
        ByVal pollPosID As Int64,
        ByVal code As String,
        ByVal description As String,
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As PettyCashSubType

        Dim item As PettyCashSubType = Nothing

        Using reader As IDataReader =
                PettyCashSubTypeData.qryRENVATECPettyCashSubType_InsertAndReturn_Reader(pettyCashTypeID, pollPosID, code, description, transaction)

            If reader.Read Then
                item = New PettyCashSubType(reader)
            End If

        End Using

        Return item

    End Function

#End Region

End Class

End Namespace
