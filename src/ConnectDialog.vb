' Lets the user pick the serial port and speed for the voting system, after first probing every
' port the computer reports and showing live input from those ports. The constructor takes a
' snapshot of five settings. Load fills the port lists, starts one HITTsystem per port, and
' enables the timer when at least one port is voting; the timer then drains each object's Votes
' queue into the test list. The combo boxes and check boxes write My.Settings directly and restart
' the affected port at the new speed. OK keeps and saves the edited settings, Cancel restores the
' snapshot, and both first stop and dispose all ports through StopAllPorts.
Imports System.IO.Ports
Public Class ConnectDialog

    ''' <summary>
    ''' Snapshot of the settings taken in the constructor; Load's Catch and Cancel restore all five
    ''' from it, while OK restores only the warning flag.
    ''' </summary>
    Private saveSupressMissingSystemWarning As Boolean
    Private savePlugAndPlayMode As Boolean
    Private savePortName As String
    Private saveBaudRate As Integer
    Private saveMultipleBaseStations As Boolean
    ''' <summary>
    ''' One HITTsystem per serial port, indexed like the port combo box and ListCOMports;
    ''' StopAllPorts sets it to Nothing, and the handlers test for that before touching it.
    ''' </summary>
    Private Brinofen As HITTsystem()

    ''' <summary>
    ''' The snapshot must be taken before Load runs, because Load overwrites PortName, BaudRate and
    ''' the warning flag while probing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Save the old settings
        saveSupressMissingSystemWarning = My.Settings.SupressMissingSystemWarning
        savePlugAndPlayMode = My.Settings.PlugnPlay
        savePortName = My.Settings.PortName
        saveBaudRate = My.Settings.BaudRate
        saveMultipleBaseStations = My.Settings.MultipleBaseStations
        ' Select the check boxes according to the settings     
        CheckPlugnPlay.Checked = My.Settings.PlugnPlay
        ' The form is not visible yet, so the CheckedChanged handler of CheckPlugnPlay leaves the
        ' ports alone; Load sets both boxes again later.
        If My.Settings.MultipleBaseStations = True Then
            CheckMultipleBaseStations.Checked = True
        Else
            CheckMultipleBaseStations.Checked = False
        End If

    End Sub

    Private Sub ConnectDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Retrieving all serial port names provided by this computer.
            Dim portNames As String()
            Dim i As Integer
            portNames = SerialPort.GetPortNames()
            ComPortComboBox.Items.Clear()
            ' Add the names ot the combobox menu
            For i = 0 To portNames.GetUpperBound(0)
                ComPortComboBox.Items.Add(portNames(i))
            Next i

            ' Sized to match the port list; with no ports the upper bound is -1, the array is
            ' empty, neither loop runs, port stays 0 and the error box appears.
            ReDim Brinofen(portNames.GetUpperBound(0))
        
            ' Stays True for the whole probe; OK and Cancel both restore the saved value.
            My.Settings.SupressMissingSystemWarning = True
            Dim port As Integer = 0
            ' Try to locate the voting system
            ListCOMports.Items.Clear()

            For i = 0 To portNames.GetUpperBound(0)
                Try
                    ' Set first so that both status texts, including the one in Catch, show this
                    ' port; after the loop the settings hold the last probed port and 19200 until
                    ' a selection or Cancel changes them.
                    My.Settings.PortName = ComPortComboBox.Items(i)
                    My.Settings.BaudRate = 19200
                    ' Each port keeps the slot of its index in the combo box and the port list;
                    ' port counts the ports that are voting.
                    Brinofen(i) = New HITTsystem
                    Brinofen(i).StartVote()
                    If Brinofen(i).IsVoting Then
                        ' Example: 19200 / 1000 = 19.2, which gives the entry "COMx 19.2 Kbps:
                        ' Available".
                        ListCOMports.Items.Add(My.Settings.PortName & " " & Format(My.Settings.BaudRate / 1000, "0.0") & " Kbps: Available")
                        port += 1
                    Else
                        ListCOMports.Items.Add(My.Settings.PortName & ": Blocked by other process")
                    End If
                Catch
                    ' A failure while creating or starting the object marks the port as blocked
                    ' and the loop moves on to the next port.
                    ListCOMports.Items.Add(My.Settings.PortName & ": Blocked by other process")
                End Try
            Next i

            ' The timer polls the queues only when at least one port started voting.
            If port > 0 Then
                Timer.Enabled = True
            Else
                MsgBox("The system cannot be found. Please verify that the system is correctly connected to the computer and that no other application is occupying the COM-port.", MsgBoxStyle.Critical, "Error")
            End If


            ' Select previous com port
            If Not IsNothing(savePortName) Then
                ' The port is chosen before the speed because selecting a port resets the speed
                ' box to index 0 through its handler; each speed selection then writes BaudRate
                ' and restarts the selected port if it is voting.
                If ComPortComboBox.Items.Contains(savePortName) Then
                    ComPortComboBox.SelectedIndex = ComPortComboBox.Items.IndexOf(savePortName)
                End If
            End If

            ' Select previous baud rate
            Select Case saveBaudRate
                ' Example: a saved 57600 selects index 2; an unknown rate falls back to index 0,
                ' which the speed handler turns into 19200.
                Case 19200
                    ConnectionSpeedComboBox.SelectedIndex = 0
                Case 38400
                    ConnectionSpeedComboBox.SelectedIndex = 1
                Case 57600
                    ConnectionSpeedComboBox.SelectedIndex = 2
                Case 115200
                    ConnectionSpeedComboBox.SelectedIndex = 3
                Case Else
                    ConnectionSpeedComboBox.SelectedIndex = 0
            End Select

            ' Select the check boxes according to the settings     
            CheckPlugnPlay.Checked = My.Settings.PlugnPlay
            CheckMultipleBaseStations.Checked = My.Settings.MultipleBaseStations
            
        Catch
            ' Return to previous settings
            My.Settings.SupressMissingSystemWarning() = saveSupressMissingSystemWarning
            ' Reached if filling the lists fails; restoring here undoes the probe values written
            ' to PortName, BaudRate and the warning flag.
            My.Settings.PlugnPlay() = savePlugAndPlayMode
            My.Settings.PortName = savePortName
            My.Settings.BaudRate = saveBaudRate
            My.Settings.MultipleBaseStations = saveMultipleBaseStations
        End Try
    End Sub

    ''' <summary>
    ''' Stops all ports before closing and keeps the port, speed and check-box settings the user
    ''' chose, restoring only the warning flag before saving.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Release the voting system
        If Not IsNothing(Brinofen) Then StopAllPorts()

        ' Return to previous settings
        My.Settings.SupressMissingSystemWarning() = saveSupressMissingSystemWarning

        ' Update the stored settings
        My.Settings.Save()

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Undoes every setting change made since the constructor, including those made during probing
    ''' and by the timer.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        ' Stop all voting systems
        If Not IsNothing(Brinofen) Then StopAllPorts()

        ' Return to previous settings
        My.Settings.PlugnPlay = savePlugAndPlayMode
        My.Settings.PortName = savePortName
        My.Settings.BaudRate = saveBaudRate
        My.Settings.MultipleBaseStations = saveMultipleBaseStations
        My.Settings.SupressMissingSystemWarning() = saveSupressMissingSystemWarning

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub ComPortComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComPortComboBox.SelectedIndexChanged
        Try
            ' Selecting a port always resets the speed to the first entry, and that entry's
            ' handler writes 19200.
            My.Settings.PortName = ComPortComboBox.Text
            ConnectionSpeedComboBox.SelectedIndex = 0
        Catch
            MsgBox("Unknown error in Connect Dialog ComPortComboBox_SelectedIndexChanged.", MsgBoxStyle.Exclamation, "Error")
        End Try




    End Sub

    Private Sub ConnectionSpeedComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectionSpeedComboBox.SelectedIndexChanged
        Try
            ' Maps the displayed text to a rate; an unknown or empty text gives 19200.
            Select Case ConnectionSpeedComboBox.Text
                Case "19.2 Kbps"
                    My.Settings.BaudRate = 19200
                Case "38.4 Kbps"
                    My.Settings.BaudRate = 38400
                Case "57.6 Kbps"
                    My.Settings.BaudRate = 57600
                Case "115.2 Kbps"
                    My.Settings.BaudRate = 115200
                Case Else
                    My.Settings.BaudRate = 19200
            End Select

            If Not IsNothing(Brinofen) Then
                ' Only a voting port is restarted: it is stopped, given the new rate and started
                ' again, and its list entry is rewritten, so 38400 shows as 38.4 Kbps.
                If Brinofen(ComPortComboBox.SelectedIndex).IsVoting = True Then
                    Brinofen(ComPortComboBox.SelectedIndex).StopVote()
                    Brinofen(ComPortComboBox.SelectedIndex).SerialPort.BaudRate = My.Settings.BaudRate
                    Brinofen(ComPortComboBox.SelectedIndex).StartVote()
                    ListCOMports.Items(ComPortComboBox.SelectedIndex) = Brinofen(ComPortComboBox.SelectedIndex).SerialPort.PortName & " " & Format(Brinofen(ComPortComboBox.SelectedIndex).SerialPort.BaudRate / 1000, "0.0") & " Kbps: Available"
                End If
            End If
        Catch
        End Try
    End Sub
    
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        Try
            Dim i As Integer           
            Dim RemoteResponse As HITTsystem.ResponseType
            For i = 0 To Brinofen.GetUpperBound(0)

                ' Empties each port's whole queue on every tick, so no vote waits for a later
                ' tick.
                While Brinofen(i).Votes.Count > 0

                    RemoteResponse = Brinofen(i).Votes.Dequeue

                    ListCOMports.Items(i) = Brinofen(i).SerialPort.PortName & " " & Format(Brinofen(i).SerialPort.BaudRate / 1000, "0.0") & " Kbps: Input detected"

                    ' In plug-and-play mode every port's input is listed and the port that sent it
                    ' becomes the selected one; otherwise only input from the selected port is
                    ' listed.
                    If My.Settings.PlugnPlay = True Then
                        TestListBox.Items.Add(Brinofen(i).SerialPort.PortName & ", ID=" & RemoteResponse.ID & ", Key=" & RemoteResponse.Key)
                        TestListBox.SelectedIndex = TestListBox.Items.Count - 1
                        ' Update selected port and baud rate
                        If ComPortComboBox.SelectedItem <> Brinofen(i).SerialPort.PortName Then
                            ' Changing the selection fires the port handler, which resets the
                            ' speed box and sets BaudRate to 19200; the next two lines run
                            ' afterwards, so the port's real name and rate are what remain in the
                            ' settings.
                            ComPortComboBox.SelectedItem = Brinofen(i).SerialPort.PortName
                            My.Settings.PortName = Brinofen(i).SerialPort.PortName
                            My.Settings.BaudRate = Brinofen(i).SerialPort.BaudRate
                        End If


                    Else
                        If Brinofen(i).SerialPort.PortName = ComPortComboBox.Text Then
                            TestListBox.Items.Add(Brinofen(i).SerialPort.PortName & ", ID=" & RemoteResponse.ID & ", Key=" & RemoteResponse.Key)
                            TestListBox.SelectedIndex = TestListBox.Items.Count - 1
                        End If

                    End If
                End While
            Next i

        Catch

        End Try
    End Sub


   

    ''' <summary>
    ''' Each port is stopped and disposed in its own Try so that one failure does not skip the rest;
    ''' the timer is then disabled and the array cleared, so the handlers' IsNothing checks skip the
    ''' ports from then on.
    ''' </summary>
    Private Sub StopAllPorts()     
        Try
            Dim i As Integer
            For i = 0 To Brinofen.GetUpperBound(0)
                Try
                    If Brinofen(i).IsVoting = True Then
                        Brinofen(i).StopVote()
                    End If
                    Brinofen(i).Dispose()
                Catch
                End Try
            Next i
            Timer.Enabled = False
            Brinofen = Nothing
        Catch
        End Try
    End Sub

    Private Sub CheckPlugnPlay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckPlugnPlay.CheckedChanged
        Try
            Dim i As Integer
            ' Acts only while the form is visible, so the value set in the constructor just sets
            ' the box.
            If Me.Visible = True Then
                If CheckPlugnPlay.Checked Then
                    Label1.Enabled = False
                    Label2.Enabled = False
                    ComPortComboBox.Enabled = False
                    ConnectionSpeedComboBox.Enabled = False
                    My.Settings.PlugnPlay = True

                    If Not IsNothing(Brinofen) Then
                        For i = 0 To Brinofen.GetUpperBound(0)
                            ' Plug-and-play runs every port at 19200, so any port at another rate
                            ' is restarted at 19200, and PortName ends up holding the last port
                            ' changed.
                            If Brinofen(i).SerialPort.BaudRate <> 19200 Then
                                Brinofen(i).StopVote()
                                My.Settings.PortName = Brinofen(i).SerialPort.PortName
                                My.Settings.BaudRate = 19200
                                Brinofen(i).SerialPort.BaudRate = 19200
                                Brinofen(i).StartVote()
                                ListCOMports.Items(i) = Brinofen(i).SerialPort.PortName & " " & Format(Brinofen(i).SerialPort.BaudRate / 1000, "0.0") & " Kbps: Available"
                            End If
                        Next i
                    End If
                Else

                    Label1.Enabled = True
                    Label2.Enabled = True
                    ComPortComboBox.Enabled = True
                    ConnectionSpeedComboBox.Enabled = True
                    ' Leaving plug-and-play also clears multiple base stations, whose handler
                    ' writes False to that setting.
                    CheckMultipleBaseStations.Checked = False
                    My.Settings.PlugnPlay = False

                    If Not IsNothing(Brinofen) Then
                        ' Only the selected port is restarted, at the rate shown in the speed box;
                        ' the other ports keep running at 19200.
                        If Brinofen(ComPortComboBox.SelectedIndex).IsVoting = True Then

                            Brinofen(ComPortComboBox.SelectedIndex).StopVote()

                            My.Settings.PortName = ComPortComboBox.Text

                            Select Case ConnectionSpeedComboBox.Text
                                Case "19.2 Kbps"
                                    My.Settings.BaudRate = 19200
                                Case "38.4 Kbps"
                                    My.Settings.BaudRate = 38400
                                Case "57.6 Kbps"
                                    My.Settings.BaudRate = 57600
                                Case "115.2 Kbps"
                                    My.Settings.BaudRate = 115200
                                Case Else
                                    My.Settings.BaudRate = 19200
                            End Select

                            Brinofen(ComPortComboBox.SelectedIndex).SerialPort.BaudRate = My.Settings.BaudRate
                            Brinofen(ComPortComboBox.SelectedIndex).StartVote()
                            ListCOMports.Items(ComPortComboBox.SelectedIndex) = Brinofen(ComPortComboBox.SelectedIndex).SerialPort.PortName & " " & Format(Brinofen(ComPortComboBox.SelectedIndex).SerialPort.BaudRate / 1000, "0.0") & " Kbps: Available"
                        End If
                    End If

                End If
            End If

        Catch

        End Try
    End Sub

    Private Sub CheckMultipleBaseStations_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckMultipleBaseStations.CheckedChanged
        ' Writes straight to the setting; Cancel restores the saved value, while OK keeps it.
        My.Settings.MultipleBaseStations = CheckMultipleBaseStations.Checked
    End Sub
End Class
