Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeePromotionGrade

        Public Property EmployeePromotionGradeID As Long
        Public Property GradeCode As String
        Public Property Name As String
        ''' <summary>
        ''' Level is an Integer taken from the row as is; nothing here orders or bounds it.
        ''' </summary>
        Public Property Level As Integer
        ''' <summary>
        ''' TimeHeld is kept as text and is not parsed into a duration.
        ''' </summary>
        Public Property TimeHeld As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row only; EmployeePromotionGradeList calls Read before each call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EmployeePromotionGradeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeePromotionGradeID", Nothing)
            GradeCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "GradeCode", Nothing)
            Name = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Name", Nothing)
            Level = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Level", Nothing)
            TimeHeld = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TimeHeld", Nothing)
        End Sub

    End Class

End Namespace
