Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class TrainingQualification

        Public Property TrainingQualificationID As Long
        Public Property Name As String
        Public Property Code As String
        Public Property Description As String
        Public Property IsExternal As Boolean
        ''' <summary>
        ''' LearningDuration and ValidDuration are plain Integers, and this code does not fix a unit
        ''' for either.
        ''' </summary>
        Public Property LearningDuration As Integer
        Public Property ValidDuration As Integer
        Public Property EquivalentQualificationID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row. With the Nothing fallback the ID columns and durations are 0 and
        ''' IsExternal is False. Name, Code and Description stay Nothing.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TrainingQualificationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TrainingQualificationID", Nothing)
            Name = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Name", Nothing)
            Code = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Code", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
            IsExternal = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsExternal", Nothing)
            LearningDuration = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "LearningDuration", Nothing)
            ValidDuration = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ValidDuration", Nothing)
            EquivalentQualificationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EquivalentQualificationID", Nothing)
        End Sub

    End Class

End Namespace
