Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class PollPos

        Public Property DayShiftProcessing As Boolean
        Public Property PollPOSID As Long
        Public Property FilePathName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            DayShiftProcessing = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "DayShiftProcessing", Nothing)
            PollPOSID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PollPOSID", Nothing)
            FilePathName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FilePathName", Nothing)
        End Sub

        ''' <summary>The poll POS settings of the register types.</summary>
        Public Class Settings

            ''' <summary>Register types; each value is the PollPOSID of that type's poll POS row.</summary>
            Public Enum RegisterType
                BREEZE = 2
                NAXML = 3
            End Enum

        End Class

    End Class

End Namespace
