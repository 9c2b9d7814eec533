Imports System.IO.Pipes
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.AccessControl
Imports System.Security.Principal

Module modKSsoAuthHelper
	''' <summary>
	''' Passed to the authorizer as its only argument and used as the server pipe name, so both
	''' sides meet on the same pipe.
	''' </summary>
	Const K3SA_PIPE_NAME As String = "K3SSAUTHZR.PIPE"
	Const BUFFER_SIZE As Int32 = 4096
	''' <summary>
	''' Module-wide handle to the started authorizer; CloseKSso releases it and resets it to
	''' Nothing.
	''' </summary>
	Private _ssoProcess As Process = Nothing
	Private _waitingForMessage As Boolean = False

	Private Enum SingleSignOnType
		None = 0
		DesktopKerberos = 1
		ClassLinkOAuth2 = 2
		CleverOAuth2 = 3
		GoogleOAuth2 = 4
		DistrictSAML = 5
	End Enum

	Private Function StartKSsoAuth(path As String) As Process
		Dim processInfo As New ProcessStartInfo With {
			.FileName = path,
			.Arguments = K3SA_PIPE_NAME
		}

		Return Process.Start(processInfo)

	End Function

	Public Sub CloseKSso()
		' CloseMainWindow asks a running process to close without killing it; Close then frees the
		' handle.
		If Not _ssoProcess Is Nothing Then
			If Not _ssoProcess.HasExited Then
				_ssoProcess.CloseMainWindow()
			End If
			_ssoProcess.Close()
			_ssoProcess = Nothing
		End If
	End Sub

	Public Function UseKSsoAuthorizer() As Boolean
		Try
			Dim setting As String
			setting = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\WebLic", "UseKSsoAuthorizer", "", True, False, False)
			' Only the exact value "1" enables the authorizer; any exception while reading gives
			' False.
			If setting.Equals("1") Then
				Return True
			End If
		Catch ex As Exception

		End Try

		Return False
	End Function


	Public Sub LoginUsingK3SsoAuthorizer()

		Dim path As String

		path = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\WebLic", "KSsoAuthorizerPath", "", True, False, False)

		If String.IsNullOrEmpty(path) Then
			' No path? Bye-bye...
			Exit Sub
		End If


		Dim ssoMessage As KWSClasses.KWSSsoAuthorizationMessage = Nothing

		' Guards against re-entry while a login is pending; the Finally block always clears the
		' flag.
		If _waitingForMessage Then
			Exit Sub
		Else
			_waitingForMessage = True
		End If

		Dim message As String = String.Empty

		' The pipe ACL grants the current user read/write and new-instance rights, and grants
		' CREATOR OWNER and SYSTEM full control.
		Dim security As PipeSecurity = New PipeSecurity()

		Using currentIdentity As WindowsIdentity = WindowsIdentity.GetCurrent()
			security.AddAccessRule(New PipeAccessRule(currentIdentity.User, PipeAccessRights.ReadWrite Or PipeAccessRights.CreateNewInstance, AccessControlType.Allow))
		End Using
		security.AddAccessRule(New PipeAccessRule("CREATOR OWNER", PipeAccessRights.FullControl, AccessControlType.Allow))
		security.AddAccessRule(New PipeAccessRule("SYSTEM", PipeAccessRights.FullControl, AccessControlType.Allow))

		Try
			_ssoProcess = StartKSsoAuth(path)
			Using pipeServer As New NamedPipeServerStream(K3SA_PIPE_NAME, PipeDirection.InOut, 1, PipeTransmissionMode.Message, PipeOptions.WriteThrough Or PipeOptions.Asynchronous, BUFFER_SIZE, BUFFER_SIZE, security)
				Dim connectResult As IAsyncResult = pipeServer.BeginWaitForConnection(Nothing, Nothing)
				' Polls every 500 ms and gives up when the process has exited without connecting.
				' Exit Sub still runs the Finally block.
				Do Until connectResult.AsyncWaitHandle.WaitOne(500)
					If (_ssoProcess Is Nothing OrElse _ssoProcess.HasExited) AndAlso Not connectResult.AsyncWaitHandle.WaitOne(0) Then
						Exit Sub
					End If
				Loop
				pipeServer.EndWaitForConnection(connectResult)

				If (pipeServer.CanRead) Then
					' The binder restricts BinaryFormatter to the single expected message type.
					Dim messageFormatter As System.Runtime.Serialization.IFormatter = New BinaryFormatter() With {.Binder = New KnownTypesBinder(GetType(KWSClasses.KWSSsoAuthorizationMessage))}


					ssoMessage = TryCast(messageFormatter.Deserialize(pipeServer), KWSClasses.KWSSsoAuthorizationMessage)

					If ssoMessage Is Nothing Then
						' No message is bad...
						Exit Sub
					End If
					_waitingForMessage = False

					CloseKSso()

					If ssoMessage.Success Then
						' Log the user in
						If KWSLoginDesktopSSO(0, "blob", ssoMessage.Certificate) Then
							' gUserName set by the login is captured before LogoffCurrentUser and
							' written back afterwards, together with the web-license and display
							' names.
							Dim sUsername As String = gUserName
							LogoffCurrentUser()
							WebLic.sWebLicUsername = sUsername
							gUserName = sUsername
							gDisplayUserName = gUserName
							gUserCancel = False
						End If

					End If

				End If


			End Using
		Catch ex As Exception
			ExceptionLogger.traceException(ex)
		Finally
			_waitingForMessage = False
			CloseKSso()
		End Try

	End Sub
End Module
