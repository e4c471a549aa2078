Imports Brinofen.BusinessObjects
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports RENVATEC.Utilities

Namespace BaseSystem.Queues
   ''' <summary>
   ''' The queue message used to carry time and attendance records.
   ''' </summary>
   <Serializable()> Partial Public Class mxPolledData_TA_Message
      Implements IMxMessage

      ''' <summary>
      ''' Codes carried in AttendanceType: S starts a shift, E ends it, B starts a break and K ends
      ''' a break.
      ''' </summary>
      Public Const StartShift As String = "S"
      Public Const EndShift As String = "E"
      Public Const StartBreak As String = "B"
      Public Const EndBreak As String = "K"
      ''' <summary>
      ''' Default DatabaseName when the sender supplies none. The property initializer and both
      ''' constructors use it.
      ''' </summary>
      Private Const UnknownDatabase As String = "Unknown"

#Region "Public Instance Properties"

      Public ReadOnly Property MessageTypeDescription() As String Implements IMxMessage.MessageTypeDescription
         Get
            ' Fixed label for every T/A message, whatever the AttendanceType.
            Return "T/A"
         End Get
      End Property

      Public Property EntityId() As Integer Implements IMxMessage.EntityId

      Public Property PosTypeName() As String
      Public Property PosTypeId() As Integer

      ''' <summary>
      ''' Gets the date.
      ''' </summary>
      Public Property PolledDate() As Date Implements IMxMessage.PolledDate
      Public Property TransactionId() As Long Implements IMxMessage.TransactionId
      Public Property AttendanceType() As String
      Public Property ClerkName() As String
      Public Property ClerkId() As Integer
      Public Property ShiftId() As Integer
      <CLSCompliant(False)>
      Public Property DatabaseName() As String = UnknownDatabase Implements IMxMessage.DatabaseName
      <CLSCompliant(False)>
      Public Property UserInfo() As String = String.Empty Implements IMxMessage.UserInfo

      ''' <summary>
      '''    <para>
      '''       Stores pay rate for the employee when checking summary information 
      '''       from the exports screen.
      '''    </para>
      ''' </summary>
      <CLSCompliant(False)>
      Public Property PayRate() As Double = 0.0

      ''' <summary>
      '''    <para>
      '''       Stores external POSJobCode for employees when checking 
      '''       summary information from the exports screen.
      '''    </para>
      ''' </summary>
      <CLSCompliant(False)>
      Public Property POSJobCode() As String = String.Empty

      ''' <summary>
      '''    <para>
      '''       Stores external POSRoleId for employees when checking 
      '''       summary information from the exports screen.
      '''    </para>
      ''' </summary>
      <CLSCompliant(False)>
      Public Property POSRoleId() As String = String.Empty

      ''' <summary>
      '''    <para>
      '''       Stores ExternalReference for employees.
      '''       Punch Insert Only! If ExternalReference is present, then the 
      '''       PosTypeId, AttendanceType, EntityId, ClerkId, and PolledDate will
      '''       be used to perform an ExternalReference lookup to
      '''       determine if the Punch already exists. If the Punch already
      '''       exists, then the original amount of hours worked will be returned
      '''       and not recorded again.
      '''    </para>
      ''' </summary>
      <CLSCompliant(False)>
      Public Property ExternalReference() As String = String.Empty

      ''' <summary>
      ''' Insert is the default, so a message built with the shorter constructor is always treated
      ''' as a new punch.
      ''' </summary>
      <CLSCompliant(False)>
      Public Property PunchAction() As PunchActionType = PunchActionType.PunchInsert

      <CLSCompliant(False)>
      Public Property PunchHours() As Decimal = 0D

      ''' <summary>
      ''' Stored as Short. Messages already waiting in the queue carry these values, so renumbering
      ''' or renaming them changes how those punches are read back.
      ''' </summary>
      Public Enum PunchActionType As Short
         PunchInsert = 0
         PunchUpdate = 1
      End Enum

#End Region

#Region "Constructors"

      Public Sub New()
      End Sub

      ''' <summary>
      ''' Shorter form for plain punches. PayRate, POSJobCode, POSRoleId and ExternalReference keep
      ''' their empty defaults, PunchAction stays PunchInsert and PunchHours stays 0.
      ''' </summary>
      Public Sub New(PosTypeName As String, _
                     PosTypeId As Integer, _
                     EntityId As Integer, _
                     AttendanceType As String, _
                     ClerkId As Integer, _
                     ClerkName As String, _
                     ShiftId As Integer, _
                     PolledDate As Date, _
                     TransactionId As Long, _
                     <CLSCompliant(False)> Optional DatabaseName As String = UnknownDatabase)

         Me.PosTypeName = PosTypeName
         Me.PosTypeId = PosTypeId
         Me.EntityId = EntityId
         Me.AttendanceType = AttendanceType
         Me.ClerkId = ClerkId
         Me.ClerkName = ClerkName
         Me.ShiftId = ShiftId
         Me.PolledDate = PolledDate
         Me.TransactionId = TransactionId
         Me.DatabaseName = DatabaseName
      End Sub

      ''' <summary>
      ''' Full form, for punches that carry export details, an external reference, or an explicit
      ''' action and hours.
      ''' </summary>
      Public Sub New(PosTypeName As String, _
                     PosTypeId As Integer, _
                     EntityId As Integer, _
                     AttendanceType As String, _
                     ClerkId As Integer, _
                     ClerkName As String, _
                     ShiftId As Integer, _
                     PolledDate As Date, _
                     TransactionId As Long, _
                     PayRate As Double, _
                     POSJobCode As String, _
                     POSRoleId As String, _
                     <CLSCompliant(False)> ExternalReference As String, _
                     <CLSCompliant(False)> PunchAction As PunchActionType, _
                     <CLSCompliant(False)> PunchHours As Decimal, _
                     <CLSCompliant(False)> Optional DatabaseName As String = UnknownDatabase)

         Me.PosTypeName = PosTypeName
         Me.PosTypeId = PosTypeId
         Me.EntityId = EntityId
         Me.AttendanceType = AttendanceType
         Me.ClerkId = ClerkId
         Me.ClerkName = ClerkName
         Me.ShiftId = ShiftId
         Me.PolledDate = PolledDate
         Me.TransactionId = TransactionId
         Me.PayRate = PayRate
         Me.POSJobCode = POSJobCode
         Me.POSRoleId = POSRoleId
         Me.DatabaseName = DatabaseName
         Me.ExternalReference = ExternalReference
         Me.PunchAction = PunchAction
         Me.PunchHours = PunchHours
      End Sub

      ''' <summary>
      ''' Nothing to compress; every field is sent as it is.
      ''' </summary>
      Public Sub Compress() Implements IMxMessage.Compress
      End Sub

      Public ReadOnly Property DataSource() As System.Collections.IList Implements IMxMessage.DataSource
         Get
            Return MessageUtility.PropertyList(Me)
         End Get
      End Property

      ''' <summary>
      ''' UserInfo must be appended before EntityId is overwritten, because TransformEntityInfo is
      ''' given the old id. Repeated calls keep adding to UserInfo.
      ''' </summary>
      Public Sub TransformEntityId(newEntityId As Integer) Implements IMxMessage.TransformEntityId
         UserInfo += MessageUtility.TransformEntityInfo(EntityId, newEntityId)
         EntityId = newEntityId
      End Sub

#End Region 'Constructors

   End Class
End Namespace
