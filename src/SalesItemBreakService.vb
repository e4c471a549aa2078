' Wraps the data layer for sales item break records, keyed by break type ID and sales item ID. It
' offers listing by type, fetch by key, insert, update and delete as shared methods with no
' instance state. Each method makes one data-layer call and routes any exception to the Enterprise
' Library "Service Policy". When that policy does not ask for a rethrow, the method returns its
' default result instead: Nothing for reads, -1 for writes.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces

Public Class SalesItemBreakService

#Region " Lists "

    'This method will list the SalesItemBreak List.
    Public Shared Function ListSalesItemBreaksByType(ByVal salesItemBreakTypeID As Integer) As SalesItemBreakList
        ' Stays Nothing if the data call fails and the policy swallows the exception, so callers
        ' must allow for a Nothing list.
        Dim salesItemBreakList As SalesItemBreakList = Nothing
        Try
            'Get the Reader.
            Using reader As IDataReader = SalesItemBreakData.qryMMSSalesItemBreaks_ListBySalesItemBreakTypeID_Reader(salesItemBreakTypeID, Nothing)

            'Generate the List.
            salesItemBreakList = New SalesItemBreakList(reader)
        End Using
    Catch ex As Exception
      ' HandleException returns True when the policy wants the exception propagated; a bare Throw
      ' keeps the original stack trace.
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try

    Return salesItemBreakList

    End Function

#End Region

#Region " CRUD "

    'This method will get a SalesItemBreak entity based on it's PK.
    Public Shared Function GetSalesItemBreak(ByVal salesItemBreakTypeID As Integer, ByVal salesItemID As Long) As SalesItemBreak
        Dim salesItemBreak As SalesItemBreak = Nothing
        Try
            Using reader As IDataReader = SalesItemBreakData.qryMMSSalesItemBreak_GetByID_Reader(salesItemBreakTypeID, salesItemID, Nothing)
                'Attempt to read a record.
                If reader.Read Then
                ' Only the first row is read; if the reader is empty the method returns Nothing.
                salesItemBreak = New SalesItemBreak(reader, True)
            End If
        End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return salesItemBreak
    End Function

    'This method will Delete a SalesItemBreak entity.
    Public Shared Function DeleteSalesItemBreak(ByVal salesItemBreak As SalesItemBreak) As Integer
        ' -1 is returned only when the call throws and the policy suppresses it; otherwise the
        ' data layer's value passes through.
        Dim returnValue As Integer = -1
        Try
            ' A Nothing argument fails on member access inside the Try, so that error also goes
            ' through the policy.
            With salesItemBreak
          returnValue = SalesItemBreakData.qryMMSSalesItemBreak_Delete(.SalesItemBreakTypeID, .SalesItemID, Nothing, 0, False)
          End With
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return returnValue
    End Function

    'This method will Save a new a SalesItemBreak entity.
    Public Shared Function InsertSalesItemBreak(ByVal salesItemBreak As SalesItemBreak) As Integer
        Dim returnValue As Integer = -1
        Try
            With salesItemBreak
          ' The two key fields come first, then Quantity1 through Quantity10 in order; Update
          ' passes them the same way.
          returnValue = SalesItemBreakData.qryMMSSalesItemBreak_Insert(.SalesItemBreakTypeID, .SalesItemID, _
              .Quantity1, .Quantity2, .Quantity3, .Quantity4, _
              .Quantity5, .Quantity6, .Quantity7, .Quantity8, _
              .Quantity9, .Quantity10, Nothing, 0, False)
          End With
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return returnValue
    End Function

    'This method will Update a SalesItemBreak entity.
    Public Shared Function UpdateSalesItemBreak(ByVal salesItemBreak As SalesItemBreak) As Integer
        Dim returnValue As Integer = -1
        Try
            With salesItemBreak
          returnValue = SalesItemBreakData.qryMMSSalesItemBreak_Update(.SalesItemBreakTypeID, .SalesItemID, _
              .Quantity1, .Quantity2, .Quantity3, .Quantity4, _
              .Quantity5, .Quantity6, .Quantity7, .Quantity8, _
              .Quantity9, .Quantity10, Nothing, 0, False)
          End With
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return returnValue
    End Function

#End Region


End Class
