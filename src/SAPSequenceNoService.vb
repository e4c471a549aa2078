' Fetches a sequence number for one of four sequence kinds and returns the SeqNo of the first
' returned row. It returns 0 when there is no row, or when the exception policy swallows a
' failure.
Imports RENVATEC.Utilities
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class SAPSequenceNoService

    Public Enum sapSequenceNumber As Integer
        Breeze_Individual = 1
        Tails_Individual = 2
        Breeze_Consolidated = 3
        Tails_Consolidated = 4
    End Enum

    Public Shared Function GetSAPSequenceNo(ByVal sequenceType As sapSequenceNumber) As Long
        Dim ds As DataSet = Nothing
        Dim sequenceNo As Long = 0
        Dim row As DataRow
        Try
            ' CByte narrows the enum value; all four members (1 to 4) fit in a byte.
            ds = SAPData.qryMMSSAPSequenceNo_Increment(CByte(sequenceType), "tbSAPSequenceNo", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        row = ServicesUtility.GetFirstRow(ds)
        If row IsNot Nothing Then
            sequenceNo = MxDataUtility.LongValue(row("SeqNo"), 0L)
        End If
        Return sequenceNo
    End Function

End Class
