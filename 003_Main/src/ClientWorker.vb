' Drives a serial modem link and removes client records, as three background workers built on
' Worker. ClientWorker_Connect opens the port, configures the modem with AT commands, dials, waits
' for a connection banner and sends the remote access PIN. ClientWorker_Disconnect sends a hang-up
' command and closes the port. Both take a ModemTransport whose Connected flag Connect sets and
' Disconnect reads, and both relay its task and percent events to the worker's progress.
' ClientWorker_Delete first clears each selected client's child collections and then, unless
' cancelled, saves those changes and removes the clients.
Imports Series_2000_Controls
Imports Comms
Imports DAL

''' <summary>
''' Ends a modem session over a ModemTransport that was usually opened by ClientWorker_Connect.
''' </summary>
Public Class ClientWorker_Disconnect
	Inherits Worker

	Private WithEvents m_com_transport As ModemTransport

	''' <summary>
	''' ASCII XON character (17). It is passed to SendCommand and WaitForCommsString where the plain
	''' modem commands pass vbCrLf instead.
	''' </summary>
	Protected Const XON As Char = ChrW(17)

	''' <summary>
	''' The transport is kept rather than created here, so events it raises during this worker's run
	''' update this worker's progress.
	''' </summary>
	Public Sub New(ByVal Title As String, ByRef COMTransport As ModemTransport)
		MyBase.New(Title)

		m_com_transport = COMTransport
	End Sub

	Private Sub m_com_device_CurrentTaskChanged(ByVal Value As String) Handles m_com_transport.TaskChanged
		Me.CurrentTask = Value
	End Sub

	Private Sub m_com_device_PercentCompleteChanged(ByVal Value As Integer) Handles m_com_transport.PercentChanged
		Me.PercentComplete = Value
	End Sub

	''' <summary>
	''' Makes the protected TaskCancelled state readable from outside the worker.
	''' </summary>
	Public Function IsTaskCancelled() As Boolean
		Return Me.TaskCancelled
	End Function

	''' <summary>
	''' On a failed send while still connected, the loop between RETRY and this point repeats for as
	''' long as the user chooses Retry.
	''' </summary>
	Protected Overrides Sub Start()
		Dim capture_data As String

		Me.CurrentTask = "Disconnecting..."

RETRY:
		' The hang-up succeeds only when the reply contains OK followed by CRLF within 5000 ms.
		' The port is then closed and the shared Connected flag cleared, so a later Connect starts
		' fresh.
		If m_com_transport.SendCommand("TC" & vbCr, New String() {}, New String() {"OK" & vbCrLf}, 5000, XON, capture_data) = TransportResultEnum.TRANSPORTRESULT_OK Then
			m_com_transport.ClosePort()

			m_com_transport.Connected = False
		Else
			Dim message As String = String.Format("RS232 Command Error on COM {0}", m_com_transport.COMPort)
			Dim targets() As String = New String() {"Please check that the port is not in use by another program", "Please check the physical connection"}

			' If the transport already reports no connection, a failed hang-up needs no prompt.
			' The port is just closed.
			If m_com_transport.Connected = False Then
				m_com_transport.ClosePort()

				Return
			Else
				' Abort marks the task failed and leaves the port state unchanged. Ignore treats
				' the link as closed anyway.
				Select Case Me.QueryContinue(message, targets)
					Case MsgBoxResult.Abort
						Me.SetTaskAsFailed(message, targets)

					Case MsgBoxResult.Retry
						GoTo RETRY

					Case MsgBoxResult.Ignore
						m_com_transport.ClosePort()

						m_com_transport.Connected = False

				End Select
			End If
		End If
	End Sub
End Class

''' <summary>
''' Opens and configures the modem, dials, and completes the login handshake. A 30-second timer lets
''' the user, or the timer itself, send a kick command while the dial is pending.
''' </summary>
Public Class ClientWorker_Connect
	Inherits Worker

	Private WithEvents m_com_transport As ModemTransport

	Protected Const XON As Char = ChrW(17)

	Private m_com_port As Integer
	Private m_modem_initialisation_string As String
	Private m_phone_number As String
	Private m_remote_access_pin As String

	''' <summary>
	''' True only while the dial command is outstanding. While it is set, a transport SpecialEvent
	''' offers the kick option to listeners.
	''' </summary>
	Private m_kickmodemOnSpecialEvent As Boolean

	''' <summary>
	''' COMPort is what gets opened. Messages elsewhere read the port number back from the
	''' transport.
	''' </summary>
	Public Sub New(ByVal Title As String, ByVal COMPort As Integer, ByRef COMTransport As ModemTransport, ByVal ModemInitialisationString As String, ByVal PhoneNumber As String, ByVal RemoteAccessPin As String)
		MyBase.New(Title)

		m_com_port = COMPort
		m_com_transport = COMTransport

		m_modem_initialisation_string = ModemInitialisationString
		m_phone_number = PhoneNumber
		m_remote_access_pin = RemoteAccessPin
	End Sub

	''' <summary>
	''' Created fresh in Start for each dial. It drives the automatic call to KickModem.
	''' </summary>
	Protected WithEvents m_timer As System.Windows.Forms.Timer

	''' <summary>
	''' Counts m_timer_value down once per tick. When it reaches zero, KickModem runs. KickModem
	''' stops the timer, so the kick fires once per dial.
	''' </summary>
	Private Sub m_timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_timer.Tick
		If m_timer_value = 0 Then
			Me.KickModem()
		ElseIf m_timer_value > 0 Then
			m_timer_value = m_timer_value - 1
		End If
	End Sub

	''' <summary>
	''' Ticks left before the automatic kick. It is set to 300 in Start, which is 30000 ms divided
	''' by 100 ms per tick.
	''' </summary>
	Protected m_timer_value As Integer

	''' <summary>
	''' Exposes the shared transport so callers can reuse the open link, for example by handing it
	''' to ClientWorker_Disconnect.
	''' </summary>
	Public ReadOnly Property Transport() As ModemTransport
		Get
			Return m_com_transport
		End Get
	End Property

	Private Sub m_com_device_CurrentTaskChanged(ByVal Value As String) Handles m_com_transport.TaskChanged
		Me.CurrentTask = Value
	End Sub

	''' <summary>
	''' Any special event re-enables cancelling. The kick option is offered only during a dial, that
	''' is, while m_kickmodemOnSpecialEvent is set.
	''' </summary>
	Private Sub m_com_transport_SpecialEvent(ByVal Value As String) Handles m_com_transport.SpecialEvent
		If m_kickmodemOnSpecialEvent = True Then
			RaiseEvent AllowKickModemChanged(True)
		End If

		Me.AllowCancel = True
	End Sub

	''' <summary>
	''' Lets the UI enable or disable its kick control. True is raised by SpecialEvent or after a
	''' failed kick; False is raised when a kick starts or the call connects.
	''' </summary>
	Public Event AllowKickModemChanged(ByVal Value As Boolean)

	Private Sub m_com_device_PercentCompleteChanged(ByVal Value As Integer) Handles m_com_transport.PercentChanged
		Me.PercentComplete = Value
	End Sub

	Public Function IsTaskCancelled() As Boolean
		Return Me.TaskCancelled
	End Function

	''' <summary>
	''' Public so the UI can call it as well as the timer. It first stops the timer and withdraws
	''' the kick and cancel options, so a second kick cannot start while this one runs.
	''' </summary>
	Public Sub KickModem()
		m_timer.Stop()

		RaiseEvent AllowKickModemChanged(False)

		Me.AllowCancel = False

		m_kickmodemOnSpecialEvent = False

		Try

			Dim capture_data As String

			' Only if the command gets OK within 10000 ms is the follow-up ATDT written without
			' waiting for a reply. Otherwise the kick and cancel options are offered again.
			If m_com_transport.SendCommand("ATDT******#;" & vbCr, New String() {"OK" & vbCrLf}, New String() {"OK" & vbCrLf}, 10000, vbCrLf, capture_data) = TransportResultEnum.TRANSPORTRESULT_OK Then
				m_com_transport.WriteComms("ATDT" & vbCr)
			Else
				RaiseEvent AllowKickModemChanged(True)

				Me.AllowCancel = True
			End If

		Catch ex As Exception
			' ErrorMessage comes from the Worker base. The exception itself is not reported.
			Dim message As String = ErrorMessage
			Dim targets() As String = New String() {"Please check that the port is not in use by another program", "Please check the physical connection"}

			Me.SetTaskAsFailed(message, targets)

			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Works as a strict sequence: open, configure, optional custom init, dial, then on CONNECT
	''' wait for the banner and send the PIN. Every abort or dial failure path marks the task
	''' failed, and most also close the port.
	''' </summary>
	Protected Overrides Sub Start()
		Dim capture_data As String

		Dim message As String = String.Format("Communications Error on COM {0}", m_com_port)
		Dim targets() As String

		Try
			Me.CurrentTask = "Initialising..."
			' OpenPort returning False ends the run before any command is sent, so there is
			' nothing to close.
			If m_com_transport.OpenPort(m_com_port) = False Then
				Me.SetTaskAsFailed(String.Format("COMPort Error on COM {0}", m_com_transport.COMPort), New String() {"Please check that the port is not in use by another program", "Please check the physical connection"})

				Exit Sub
			End If

			' Each entry is sent as AT plus the entry plus CR, in this order. Each must answer OK
			' within 5000 ms.
			Dim commands() As String = New String() {"&F", "E0", "V1", "L2", "M1", "X3", "S7=60"}
			Dim i As Integer

			Me.CurrentTask = "Configuring..."
			For i = 0 To commands.Length - 1
				If m_com_transport.SendCommand(String.Format("AT{0}" & vbCr, commands(i)), New String() {}, New String() {"OK" & vbCrLf}, 5000, vbCrLf, capture_data) <> TransportResultEnum.TRANSPORTRESULT_OK Then
					' A failure caused by cancelling closes the port quietly without asking the
					' user.
					If Me.TaskCancelled = True Then
						m_com_transport.ClosePort()

						Exit Sub
					End If

					'' Modem command error
					Select Case Me.QueryContinue(String.Format("Modem Command Error on COM {0}", m_com_transport.COMPort), New String() {String.Format("No Response from {0} Command", commands(i))})
						Case MsgBoxResult.Abort
							Me.SetTaskAsFailed(String.Format("Modem Command Error on COM {0}", m_com_transport.COMPort), New String() {String.Format("No Response from {0} Command", commands(i))})

							m_com_transport.ClosePort()

							Exit Sub

						Case MsgBoxResult.Retry
							' Stepping i back by one cancels out the Next increment, so the same
							' command is sent again.
							i = i - 1

						Case MsgBoxResult.Ignore
							' Skips the failed command and carries on with the next one.
							Continue For

					End Select
				End If
			Next

			If m_modem_initialisation_string <> "" Then
				' An empty custom init string skips this step. Otherwise the string is sent as
				' typed, with CR appended, until OK arrives or the user chooses Ignore or Abort.
				While m_com_transport.SendCommand(String.Format("{0}" & vbCr, m_modem_initialisation_string), New String() {}, New String() {"OK" & vbCrLf}, 5000, vbCrLf, capture_data) <> TransportResultEnum.TRANSPORTRESULT_OK
					Select Case Me.QueryContinue(String.Format("Initialisation Error on COM {0}", m_com_transport.COMPort), New String() {String.Format("No Response from {0} Command", m_modem_initialisation_string)})
						Case MsgBoxResult.Abort
							Me.SetTaskAsFailed(String.Format("Initialisation Error on COM {0}", m_com_transport.COMPort), New String() {String.Format("No Response from {0} Command", m_modem_initialisation_string)})

							m_com_transport.ClosePort()

							Exit Sub

						' An empty Retry case falls back to the While condition, which sends the
						' string again.
						Case MsgBoxResult.Retry

						Case MsgBoxResult.Ignore
							Exit While

					End Select
				End While
			End If

			m_timer = New System.Windows.Forms.Timer

			m_timer.Interval = 100

			' 30000 / 100 gives 300 ticks, about 30 seconds before the automatic kick.
			m_timer_value = 30000 / m_timer.Interval

			m_timer.Start()

			Me.CurrentTask = String.Format("Dialling {0}...", m_phone_number)

			' Cancelling stays off during the dial until a transport SpecialEvent turns it back
			' on.
			Me.AllowCancel = False

			m_kickmodemOnSpecialEvent = True

			' The W modifier and trailing semicolon are part of the dial string. The reply is
			' matched against the listed result codes, and the code found decides the branch
			' taken.
			If m_com_transport.SendCommand(String.Format("ATDTW{0};" & vbCr, m_phone_number), New String() {"OK" & vbCrLf}, New String() {"CONNECT", "NO CARRIER", "ERROR", "NO DIALTONE", "BUSY", "NO ANSWER"}, 0, vbCrLf, capture_data) = TransportResultEnum.TRANSPORTRESULT_OK Then
				' The dial has ended: no kick is due any more, and none is offered.
				m_timer.Stop()
				m_kickmodemOnSpecialEvent = False
				' CONNECT is tested before any failure code. A reply containing CONNECT therefore
				' counts as connected, whatever else it contains.
				If capture_data.IndexOf("CONNECT") <> -1 Then
					RaiseEvent AllowKickModemChanged(False)

					Me.AllowCancel = False

					m_com_transport.Connected = True

					' Connected is set before the banner arrives, so a later Disconnect will try
					' to hang up even if the user gives up here.
					While m_com_transport.WaitForCommsString(New String() {"CONNECTED" & vbCrLf}, 5000, XON, capture_data) <> TransportResultEnum.TRANSPORTRESULT_OK
						targets = New String() {"No Connection message received"}

						Select Case Me.QueryContinue(message, targets)
							Case MsgBoxResult.Abort
								Me.SetTaskAsFailed(String.Format("Error on COM {0}", m_com_transport.COMPort), targets)

								m_com_transport.Connected = False
								m_com_transport.ClosePort()

								Exit Sub

							Case MsgBoxResult.Retry

							Case MsgBoxResult.Ignore
								Exit While

						End Select
					End While

					Me.CurrentTask = String.Format("Sending Remote Access Pin {0}...", m_remote_access_pin)

					While True
						' The PIN is sent with CR and the reply is awaited for 2000 ms. OK means
						' accepted and D0 means rejected. The prompt below repeats the send on
						' Retry.
						If m_com_transport.SendCommand(m_remote_access_pin & vbCr, New String() {}, New String() {"OK" & vbCrLf, "D0" & vbCrLf}, 2000, XON, capture_data) = TransportResultEnum.TRANSPORTRESULT_OK Then
							If capture_data.IndexOf("OK") <> -1 Then
								Exit While
							ElseIf capture_data.IndexOf("D0") <> -1 Then
								targets = New String() {"Remote Access Pin failed"}
							Else
								targets = New String() {"Unexpected Response"}
							End If
						Else
							targets = New String() {"No Response after Sending Remote Access Pin"}
						End If

						' Reached whenever the PIN was not accepted. Retry goes around the While
						' True loop and sends the PIN again.
						Select Case Me.QueryContinue(message, targets)
							Case MsgBoxResult.Abort
								Me.SetTaskAsFailed(String.Format("RS232 Command Error on COM {0}", m_com_transport.COMPort), targets)

								Exit Sub

							Case MsgBoxResult.Retry

							Case MsgBoxResult.Ignore
								Exit While

						End Select
					End While
				Else
					' Maps the dial result to a user hint. The checks are substring tests in this
					' order; if none matches, the raw captured text is shown.
					If capture_data.IndexOf("NO CARRIER") <> -1 Then
						Me.SetTaskAsFailed(message, New String() {"No Carrier detected"})
					ElseIf capture_data.IndexOf("ERROR") <> -1 Then
						Me.SetTaskAsFailed(message, New String() {"Please check that the port is not in use by another program", "Please check the physical connection"})
					ElseIf capture_data.IndexOf("NO DIALTONE") <> -1 Then
						Me.SetTaskAsFailed(message, New String() {"No Dialtone detected"})
					ElseIf capture_data.IndexOf("BUSY") <> -1 Then
						Me.SetTaskAsFailed(message, New String() {"Line is Busy"})
					ElseIf capture_data.IndexOf("NO ANSWER") <> -1 Then
						Me.SetTaskAsFailed(message, New String() {"No Answer"})
					Else
						Me.SetTaskAsFailed(message, New String() {String.Concat("Unrecognised Response - ", capture_data)})
					End If

					m_com_transport.ClosePort()

					Exit Sub
				End If
			Else
				' When the dial command itself fails, the timer and kick flag are reset, just as
				' on a completed dial, before failing.
				m_timer.Stop()
				m_kickmodemOnSpecialEvent = False
				Me.SetTaskAsFailed(message, New String() {"No Response"})

				m_com_transport.ClosePort()

				Exit Sub
			End If
		Catch ex As Exception
			' Any exception in the sequence is reported as a port problem, and the link is marked
			' disconnected and closed.
			Me.SetTaskAsFailed(message, New String() {"Please check that the port is not in use by another program", "Please check the physical connection"})

			m_com_transport.Connected = False
			m_com_transport.ClosePort()

			Exit Sub
		End Try
	End Sub
End Class

''' <summary>
''' Removes the selected clients from a group, together with all the per-client collections loaded
''' by client ID.
''' </summary>
Public Class ClientWorker_Delete
	Inherits Worker

	Private m_group_path As String
	Private m_selected_clients As DClientCollection
	''' <summary>
	''' The collection the selected clients belong to. Its ConnectionString is used for every child
	''' collection, and its SaveChanges commits each client removal.
	''' </summary>
	Private m_client_list As DClientCollection

	Public Sub New(ByVal Title As String, ByVal GroupPath As String, ByVal SelectedClients As DClientCollection, ByVal ClientList As DClientCollection)
		MyBase.New(Title)

		m_group_path = GroupPath
		m_selected_clients = SelectedClients
		m_client_list = ClientList

		'' Localise the process during Start()
	End Sub

	Protected Overrides Sub Start()
		' One slot per selected client for each collection type, filled in the first pass and
		' saved in the second. With no selected clients the arrays are empty and both passes do
		' nothing.
		Dim system_settings(m_selected_clients.Count - 1) As DSystemSettingsCollection

		Dim barred_prefix(m_selected_clients.Count - 1) As DBarredPrefixCollection
		Dim tollfree_prefix(m_selected_clients.Count - 1) As DTollFreePrefixCollection
		Dim std_prefix(m_selected_clients.Count - 1) As DSTDPrefixCollection
		Dim ale_phone_access(m_selected_clients.Count - 1) As DALEPhoneAccessCollection
		Dim ale_txcvr_access(m_selected_clients.Count - 1) As DALETxcvrAccessCollection
		Dim channels(m_selected_clients.Count - 1) As DChannelCollection
		Dim scan_table_elements(m_selected_clients.Count - 1) As DScanTableElementCollection
		Dim preset_numbers(m_selected_clients.Count - 1) As DPresetNumberCollection
		Dim phone_access(m_selected_clients.Count - 1) As DPhoneAccessCollection
		Dim txcvr_access(m_selected_clients.Count - 1) As DTxcvrAccessCollection
		Dim secure_keys(m_selected_clients.Count - 1) As DSecureKeyCollection

		Try
			Dim i, j As Integer

			' First Pass
			For i = 0 To m_selected_clients.Count - 1

				' The caption shows a counter only when more than one client is selected, for
				' example "Deleting Client 2 of 3...".
				Me.CurrentTask = If(m_selected_clients.Count = 1, "Deleting Client...", String.Format("Deleting Client {0} of {1}...", i + 1, m_selected_clients.Count))

				system_settings(i) = New DSystemSettingsCollection(m_client_list.ConnectionString, m_selected_clients(i).ID)
				system_settings(i).Load()

				' Each collection is loaded for this client's ID and Delete is called on every
				' item. SaveChanges is not called until the second pass.
				For j = 0 To system_settings(i).Count - 1
					'' Purge the collection
					system_settings(i)(j).Delete()
				Next

				' Progress restarts at 5 for each client and climbs through fixed stage values to
				' 100. Channels jump from 30 to 50.
				Me.PercentComplete = 5
				' Cancel is checked after every stage. Exit For leaves the whole first pass, and
				' the save pass is then skipped.
				If Me.TaskCancelled = True Then Exit For

				barred_prefix(i) = New DBarredPrefixCollection(m_client_list.ConnectionString, m_selected_clients(i).ID)
				barred_prefix(i).Load()

				For j = 0 To barred_prefix(i).Count - 1
					'' Purge the collection
					barred_prefix(i)(j).Delete()
				Next

				Me.PercentComplete = 10
				If Me.TaskCancelled = True Then Exit For

				tollfree_prefix(i) = New DTollFreePrefixCollection(m_client_list.ConnectionString, m_selected_clients(i).ID)
				tollfree_prefix(i).Load()

				For j = 0 To tollfree_prefix(i).Count - 1
					'' Purge the collection
					tollfree_prefix(i)(j).Delete()
				Next

				Me.PercentComplete = 15
				If Me.TaskCancelled = True Then Exit For

				std_prefix(i) = New DSTDPrefixCollection(m_client_list.ConnectionString, m_selected_clients(i).ID)
				std_prefix(i).Load()

				For j = 0 To std_prefix(i).Count - 1
					'' Purge the collection
					std_prefix(i)(j).Delete()
				Next

				Me.PercentComplete = 20
				If Me.TaskCancelled = True Then Exit For

				ale_phone_access(i) = New DALEPhoneAccessCollection(m_client_list.ConnectionString, m_selected_clients(i).ID)
				ale_phone_access(i).Load()

				For j = 0 To ale_phone_access(i).Count - 1
					'' Purge the collection
					ale_phone_access(i)(j).Delete()
				Next

				Me.PercentComplete = 25
				If Me.TaskCancelled = True Then Exit For

				ale_txcvr_access(i) = New DALETxcvrAccessCollection(m_client_list.ConnectionString, m_selected_clients(i).ID)
				ale_txcvr_access(i).Load()

				For j = 0 To ale_txcvr_access(i).Count - 1
					'' Purge the collection
					ale_txcvr_access(i)(j).Delete()
				Next

				Me.PercentComplete = 30
				If Me.TaskCancelled = True Then Exit For

				channels(i) = New DChannelCollection(m_client_list.ConnectionString, m_selected_clients(i).ID)
				channels(i).Load()

				For j = 0 To channels(i).Count - 1
					'' Purge the collection
					channels(i)(j).Delete()
				Next

				Me.PercentComplete = 50
				If Me.TaskCancelled = True Then Exit For

				scan_table_elements(i) = New DScanTableElementCollection(m_client_list.ConnectionString, m_selected_clients(i).ID)
				scan_table_elements(i).Load()

				For j = 0 To scan_table_elements(i).Count - 1
					'' Purge the collection
					scan_table_elements(i)(j).Delete()
				Next

				Me.PercentComplete = 55
				If Me.TaskCancelled = True Then Exit For

				preset_numbers(i) = New DPresetNumberCollection(m_client_list.ConnectionString, m_selected_clients(i).ID)
				preset_numbers(i).Load()

				For j = 0 To preset_numbers(i).Count - 1
					'' Purge the collection
					preset_numbers(i)(j).Delete()
				Next

				Me.PercentComplete = 60
				If Me.TaskCancelled = True Then Exit For

				phone_access(i) = New DPhoneAccessCollection(m_client_list.ConnectionString, m_selected_clients(i).ID)
				phone_access(i).Load()

				For j = 0 To phone_access(i).Count - 1
					'' Purge the collection
					phone_access(i)(j).Delete()
				Next

				Me.PercentComplete = 65
				If Me.TaskCancelled = True Then Exit For

				txcvr_access(i) = New DTxcvrAccessCollection(m_client_list.ConnectionString, m_selected_clients(i).ID)
				txcvr_access(i).Load()

				For j = 0 To txcvr_access(i).Count - 1
					'' Purge the collection
					txcvr_access(i)(j).Delete()
				Next

				Me.PercentComplete = 70
				If Me.TaskCancelled = True Then Exit For

				secure_keys(i) = New DSecureKeyCollection(m_client_list.ConnectionString, m_selected_clients(i).ID)
				secure_keys(i).Load()

				For j = 0 To secure_keys(i).Count - 1
					'' Purge the collection
					secure_keys(i)(j).Delete()
				Next

				Me.PercentComplete = 100
				If Me.TaskCancelled = True Then Exit For
			Next

			' Once the save pass may start, cancelling is no longer offered, so the save is not
			' interrupted by the user.
			Me.AllowCancel = False

			If Me.TaskCancelled = False Then
				Me.CurrentTask = If(m_selected_clients.Count = 1, "Saving Client...", "Saving Clients...")

				For i = 0 To m_selected_clients.Count - 1
					system_settings(i).SaveChanges()

					barred_prefix(i).SaveChanges()
					tollfree_prefix(i).SaveChanges()
					std_prefix(i).SaveChanges()
					ale_phone_access(i).SaveChanges()
					ale_txcvr_access(i).SaveChanges()
					channels(i).SaveChanges()
					scan_table_elements(i).SaveChanges()
					preset_numbers(i).SaveChanges()
					phone_access(i).SaveChanges()
					txcvr_access(i).SaveChanges()
					secure_keys(i).SaveChanges()

					' Child collections are saved before the client row is deleted and the client
					' list saved, so each client's dependents are written first.
					m_selected_clients(i).Delete()

					' Second Pass
					Select Case m_client_list.SaveChanges()
						' A failed or empty update stops the loop. Clients already handled stay
						' removed, and later ones stay untouched.
						Case DCollectionBase.UpdateEnum.UPDATE_FAILED
							Me.SetTaskAsFailed(String.Format("Cannot Update Group {0}", String.Concat("""", m_group_path, """")), New String() {"Please make sure that the file is not read-only"})

							Return

						Case DCollectionBase.UpdateEnum.UPDATE_NOTHING
							Me.SetTaskAsFailed(String.Format("Nothing to Update in {0}", String.Concat("""", m_group_path, """")), Nothing)

							Return

					End Select

					' Progress now follows clients saved: for three clients it moves through about
					' 33, 67, then 100.
					Me.PercentComplete = 100 * (i + 1) / m_selected_clients.Count
				Next
			End If
		Catch ex As Exception
			' Any exception in either pass ends up here, with no detail or hints attached.
			Me.SetTaskAsFailed("Failed to Delete Clients", Nothing)
		End Try
	End Sub
End Class
