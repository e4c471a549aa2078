Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EntityAndStatus

        Public Property EntityID As Long
        Public Property Entity As String
        Public Property StoreNumber As String
        ''' <summary>
        ''' Status here is an Integer, unlike the text Status of Employee.
        ''' </summary>
        Public Property Status As Integer
        ''' <summary>
        ''' sFiscalYear is text, while PeriodNo is an Integer.
        ''' </summary>
        Public Property sFiscalYear As String
        Public Property PeriodNo As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads each column through ReadField rather than MxDataUtility, from the reader's current
        ''' row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EntityID = ReadField(reader, "EntityID")
            Entity = ReadField(reader, "Entity")
            StoreNumber = ReadField(reader, "StoreNumber")
            Status = ReadField(reader, "Status")
            sFiscalYear = ReadField(reader, "sFiscalYear")
            PeriodNo = ReadField(reader, "PeriodNo")
        End Sub

    End Class

End Namespace
