Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.BaseSystem.Polling.iPOS

    ''' <summary>A user's staff record on the iPOS register (tbIPOSStaff).</summary>
    Public Class Staff

        Public Property UserID As Long
        Public Property Administrator As Boolean
        Public Property PosSecurity As String
        Public Property BackOfficePassword As String
        ''' <summary>
        ''' BackOfficePasswordExpires is Date?, the only nullable property in this class, so it can
        ''' hold Nothing where a plain Date would hold DateTime.MinValue.
        ''' </summary>
        Public Property BackOfficePasswordExpires As Date?
        Public Property ClockOperator As Boolean
        Public Property ClockPassword As String
        Public Property ClockState As String
        ''' <summary>
        ''' LabourRate, LabourSalary and CommissionRate are Decimal; the class stores them as read
        ''' and does not combine them.
        ''' </summary>
        Public Property LabourRate As Decimal
        Public Property LabourSalary As Decimal
        Public Property LabourDeptKey As String
        Public Property EagleDriver As Boolean
        Public Property TFN As String
        ''' <summary>
        ''' The three availability flags are independent Booleans, so a user may be marked for any
        ''' combination of the three.
        ''' </summary>
        Public Property AvailabilityBreakfast As Boolean
        Public Property AvailabilityLunch As Boolean
        Public Property AvailabilityDinner As Boolean
        Public Property Notes As String
        Public Property CommissionRate As Decimal
        Public Property IsSystemUser As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads nineteen columns by name from the reader's current row, so the caller must have
        ''' called Read first.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Nothing as the third argument converts to the default of the type argument: 0 for
            ' Long and Decimal, False for Boolean, a null reference for String.
            UserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UserID", Nothing)
            Administrator = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Administrator", Nothing)
            PosSecurity = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PosSecurity", Nothing)
            ' BackOfficePassword and ClockPassword are copied into plain String properties exactly
            ' as the column returns them; nothing here transforms them.
            BackOfficePassword = MxDataUtility.TryGetValueFromReader(Of String)(reader, "BackOfficePassword", Nothing)
            ' For Date? the same Nothing argument is a Nullable with no value, not
            ' DateTime.MinValue, which keeps a null distinguishable from a real date.
            BackOfficePasswordExpires = MxDataUtility.TryGetValueFromReader(Of Date?)(reader, "BackOfficePasswordExpires", Nothing)
            ClockOperator = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ClockOperator", Nothing)
            ClockPassword = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ClockPassword", Nothing)
            ClockState = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ClockState", Nothing)
            LabourRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LabourRate", Nothing)
            LabourSalary = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "LabourSalary", Nothing)
            LabourDeptKey = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LabourDeptKey", Nothing)
            EagleDriver = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "EagleDriver", Nothing)
            TFN = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TFN", Nothing)
            AvailabilityBreakfast = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "AvailabilityBreakfast", Nothing)
            AvailabilityLunch = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "AvailabilityLunch", Nothing)
            AvailabilityDinner = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "AvailabilityDinner", Nothing)
            Notes = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Notes", Nothing)
            CommissionRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CommissionRate", Nothing)
            ' IsSystemUser is the last column read; a new property needs its own read added here,
            ' or it keeps its default.
            IsSystemUser = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsSystemUser", Nothing)
        End Sub

        ''' <summary>
        ''' PosSecurity is the register's own security string. No per-flag field of it is read
        ''' anywhere in this library, so there is nothing to split it into or rebuild it from.
        ''' </summary>
        Public Sub SetPosSecurityDetailFields()
        End Sub

        Public Sub CalculatePosSecurity()
        End Sub

    End Class

End Namespace
