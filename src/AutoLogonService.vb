' Saves and looks up a user name keyed by an auto-logon GUID through AutoLogonData, passing every
' failure to the "Service Policy" exception handler.
Imports Brinofen.Data

Public Class AutoLogonService

#Region "Public Methods"

#Region "Create"

	Public Shared Function Insert(ByVal autoLogonId As System.Guid, ByVal userName As String) As Integer

		' Stays -1 when the insert throws and the policy does not rethrow.
		Dim returnValue As Integer = -1

		Try
			returnValue = AutoLogonData.qryMMSAutoLogon_Insert(autoLogonId, userName, Nothing, 0, False)
		Catch ex As Exception
			' Rethrows only when the policy asks for it; otherwise the method returns its default
			' value.
			If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return returnValue

	End Function

#End Region

#Region "Read"

	Public Shared Function Retrieve(ByVal autoLogonId As System.Guid) As String

		Dim userName As String = String.Empty

		Try
			AutoLogonData.qryMMSAutoLogon_Retrieve(autoLogonId, userName, Nothing, 0, False)
		Catch ex As Exception
			If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return userName

	End Function

#End Region

#End Region

End Class
