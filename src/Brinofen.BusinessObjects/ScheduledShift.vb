Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A shift as scheduled, listed with the attended shifts.</summary>
    Public Class ScheduledShift
        Inherits AttendShift

        Public Sub New(ByVal reader As IDataReader, ByVal includeLinkedObjectData As Boolean)
            MyBase.New(reader, includeLinkedObjectData)
        End Sub

    End Class

End Namespace
