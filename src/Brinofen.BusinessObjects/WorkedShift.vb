Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A shift as worked, listed with the scheduled shifts.</summary>
    Public Class WorkedShift
        Inherits AttendShift

        Public Sub New(ByVal reader As IDataReader, ByVal includeLinkedObjectData As Boolean)
            MyBase.New(reader, includeLinkedObjectData)
        End Sub

    End Class

End Namespace
