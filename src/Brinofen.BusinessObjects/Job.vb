Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one job: its name, its sort position, four clock-in and clock-out settings, a payroll
    ''' setting, and a labour age category key.
    ''' </summary>
    Public Class Job

        Public Property JobID As Long
        Public Property Name As String
        Public Property SortOrder As Integer
        ''' <summary>
        ''' This payroll setting and the four clock settings below are kept as strings; this class
        ''' does not interpret them.
        ''' </summary>
        Public Property CalculatePayroll As String
        Public Property EarlyClockIn As String
        Public Property EarlyClockOut As String
        Public Property LateClockIn As String
        Public Property LateClockOut As String
        Public Property LabourAgeCategoryID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the nine columns by name from the reader's current row. The caller must already
        ''' have called Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            JobID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "JobID", Nothing)
            Name = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Name", Nothing)
            SortOrder = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "SortOrder", Nothing)
            CalculatePayroll = MxDataUtility.TryGetValueFromReader(Of String)(reader, "CalculatePayroll", Nothing)
            EarlyClockIn = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EarlyClockIn", Nothing)
            EarlyClockOut = MxDataUtility.TryGetValueFromReader(Of String)(reader, "EarlyClockOut", Nothing)
            LateClockIn = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LateClockIn", Nothing)
            LateClockOut = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LateClockOut", Nothing)
            LabourAgeCategoryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "LabourAgeCategoryID", Nothing)
        End Sub

    End Class

End Namespace
