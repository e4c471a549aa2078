Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A store's authorised attendance hours against the hours processed into labour pay, for a date range.</summary>
    <Serializable()>
    Public Class AttendanceChecksum

        Public Property Entity As String
        Public Property StoreNumber As String
        ''' <summary>
        ''' EntityID is the numeric key kept next to the Entity and StoreNumber text.
        ''' </summary>
        Public Property EntityID As Long
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property AttendanceHours As Double
        Public Property ProcessedHours As Double

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies each argument into the property of the same name. Nothing checks that StartDate
        ''' precedes EndDate or relates the two hour totals to each other.
        ''' </summary>
        Public Sub New(ByVal entity As String, ByVal storeNumber As String, ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal attendanceHours As Double, ByVal processedHours As Double)
            Me.Entity = entity
            Me.StoreNumber = storeNumber
            Me.EntityID = entityID
            Me.StartDate = startDate
            Me.EndDate = endDate
            Me.AttendanceHours = attendanceHours
            Me.ProcessedHours = processedHours
        End Sub

    End Class

End Namespace
