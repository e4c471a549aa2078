' Hands out numbers from per-entity counters kept by the data layer, keyed by a name string that
' is either a TakeANumberType member name or free text. UpdateAndGetNextNumber advances a counter
' and returns its value, GetNextNumber reads one, and Insert creates a counter row.
' UpdateAndTakeANumber and InsertAndUpdate combine these: they try the update first, and when it
' yields no number they insert the row and read again. The optional SqlTransaction is passed
' through to every call.
Imports System.Data
Imports System.Data.SqlClient
Imports Brinofen.Data
Imports System.Web.HttpContext
Imports Brinofen.Web.HttpClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TakeANumberService

    Public Enum TakeANumberType
        Day
        Shift
        OracleERPExport
    End Enum

    ''' <summary>
    ''' A result of 0 or less is treated as a missing counter, so the row is inserted and the update
    ''' is repeated. This is how the first call for an entity and type still returns a number; if
    ''' the second update also yields nothing, its 0 is returned.
    ''' </summary>
    Public Shared Function UpdateAndTakeANumber(ByVal entityID As Long, ByVal takeANumber As TakeANumberType, Optional transaction As SqlTransaction = Nothing) As Long
        Dim result As Long = UpdateAndGetNextNumber(entityID, takeANumber, transaction)

        If result <= 0 Then
            Insert(entityID, takeANumber, transaction)
            result = UpdateAndGetNextNumber(entityID, takeANumber, transaction)
        End If
        Return result
    End Function

    Public Shared Function UpdateAndGetNextNumber(ByVal entityID As Long, ByVal takeANumber As TakeANumberType, Optional transaction As SqlTransaction = Nothing) As Long
        ' ToString gives the member name, e.g. Shift becomes "Shift", so the enum and string
        ' overloads reach the same counter.
        Return UpdateAndGetNextNumber(entityID, takeANumber.ToString(), transaction)
    End Function

    Public Shared Function UpdateAndGetNextNumber(ByVal entityID As Long, ByVal takeANumber As String, Optional transaction As SqlTransaction = Nothing) As Long
        Dim ds As DataSet = Nothing
        Dim newTakeANumber As Long = 0
        Try
            ds = Brinofen.Data.TakeANumberData.qryRENVATECTakeANumber_UpdateAndGetNextNumber(entityID, takeANumber, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' The number is the first column of the first row. No rows, a DBNull value or an error
        ' swallowed by the policy all leave the result at 0.
        If ServicesUtility.DataSetHasRows(ds) AndAlso ds.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
            newTakeANumber = CLng(ds.Tables(0).Rows(0).Item(0))
        End If

        Return newTakeANumber
    End Function

    Public Shared Function Insert(ByVal entityID As Long, ByVal takeANumber As TakeANumberType, Optional transaction As SqlTransaction = Nothing) As Integer
        Return Insert(entityID, takeANumber.ToString(), transaction)
    End Function

    Public Shared Function Insert(ByVal entityID As Long, ByVal takeANumber As String, Optional transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = TakeANumberData.qryRENVATECTakeANumber_Insert(entityID, takeANumber, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function GetNextNumber(ByVal entityID As Long, ByVal takeANumber As TakeANumberType, Optional transaction As SqlTransaction = Nothing) As Long
        Return GetNextNumber(entityID, takeANumber.ToString(), transaction)
    End Function

    Public Shared Function GetNextNumber(ByVal entityID As Long, ByVal takeANumber As String, Optional transaction As SqlTransaction = Nothing) As Long
        Dim ds As DataSet = Nothing
        Dim nextNumber As Long = 0
        Try
            ds = Brinofen.Data.TakeANumberData.qryRENVATECTakeANumber_GetNextNumber(entityID, takeANumber, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Uses the same reading rule as UpdateAndGetNextNumber, so a missing or null value returns
        ' 0.
        If ServicesUtility.DataSetHasRows(ds) AndAlso ds.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
            nextNumber = CLng(ds.Tables(0).Rows(0).Item(0))
        End If

        Return nextNumber
    End Function

    Public Shared Function InsertAndUpdate(ByVal entityID As Long, ByVal takeANumber As String, Optional transaction As SqlTransaction = Nothing) As Long
        Dim result As Long = 0
        result = UpdateAndGetNextNumber(entityID, takeANumber, transaction)

        ' Only an exact 0 triggers the insert. An Insert result of -1 from a swallowed error is
        ' nonzero, so GetNextNumber is still called. After an insert the value is read with
        ' GetNextNumber rather than by repeating the update, as UpdateAndTakeANumber does.
        If result = 0 Then
            ' if no row exists then add it
            If (Insert(entityID, takeANumber, transaction) <> 0) Then
                result = GetNextNumber(entityID, takeANumber, transaction)
            End If
        End If
        Return result
    End Function

End Class
