' Shows a small window with the current user's session input and output bandwidth and latency,
' read from three performance counters. On load it docks the form, reads warning thresholds from
' the registry, finds the counter instance for the user, binds the counters to it and starts the
' timer. Each tick reads the counters, converts the values to kb and colours the labels against
' the thresholds. If a read throws, the tick looks the instance up again and rebinds the counters.
' Clicking the icon switches between a borderless docked state and a framed undocked state, which
' the close, move and resize handlers use to decide what to do.
Imports Microsoft.Win32

Public Class Small_Overlay
    Public user As String
    Dim YellowWarning As Integer
    Dim RedWarning As Integer
    Dim session As String             '* stores last known ICA Session 
    Dim sessionchannel As String      '* stores the session channel

    Dim allowclose As Boolean = True
    Dim promptbeforeclose As Boolean = True
    Dim showwindow As Boolean = False
    Dim dragstart As Integer          '* where the drag on the icon began
    ''' <summary>
    ''' Docks the form on the top edge at x = screen width minus 1.5 form widths, so a 200 px form
    ''' on a 1920 px screen sits at x 1620. A border style of None is what the other handlers treat
    ''' as docked. The ticker is re-enabled here because moving the undocked form stops it.
    ''' </summary>
    Private Sub dockform()
        Me.Hide()
        Me.Opacity = 0.75
        Me.TopMost = True
        Me.Show()
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.Location = New Point(My.Computer.Screen.Bounds.Width - (Me.Width * 1.5), 0)
        Me.ShowInTaskbar = False
        Ticker.Enabled = True
    End Sub

    ''' <summary>
    ''' Fixed3D marks the undocked state, which is the only state in which closing asks for
    ''' confirmation. The close box appears only when allowclose is set.
    ''' </summary>
    Private Sub undock()
        Me.Hide()
        Me.Opacity = 1
        Me.TopMost = True
        Me.Show()
        If allowclose = True Then
            Me.ControlBox = True
        Else
            Me.ControlBox = False
        End If
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
    End Sub


    Private Sub small_overlay_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' After a resolution change, this handler places a docked form again against the new
        ' screen width.
        AddHandler SystemEvents.DisplaySettingsChanged, AddressOf resizeevent
        If showwindow = False Then
            dockform()
        End If


        getvalues()                               '* gets user values such as warning thresholds
        sessionchannel = getusercounter()         '* gets the sessionchannel number/counter

        ' "Error" is the value getusercounter returns when no instance matched, and End stops the
        ' whole application at once.
        If sessionchannel = "Error" Then          '* if there is an error then a session was not established
            MsgBox("A HDX Session was not detected, HDXWatcher will now close", MsgBoxStyle.Critical)
            End

        Else
            declarecounters(sessionchannel)
            Ticker.Enabled = True
        End If
    End Sub

    Public Sub resizeevent()
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
            dockform()
        End If
    End Sub

    ''' <summary>
    ''' Once the instance is gone, reading the counters throws. The catch branch then retries the
    ''' lookup on every tick until a match appears and rebinds the counters. The caption is written
    ''' only when it changes.
    ''' </summary>
    Public Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        Try
            reportSession()
            If sessionchannel = "Error" Then
                If GroupBox1.Text <> "disconnect detected" Then
                    GroupBox1.Text = "disconnect detected"
                End If
            Else
                If GroupBox1.Text <> sessionchannel Then
                    GroupBox1.Text = sessionchannel
                End If
            End If
        Catch ex As Exception
            GroupBox1.Text = "disconnect detected"
            sessionchannel = getusercounter()
            If sessionchannel <> "Error" Then
                declarecounters(sessionchannel)
            End If
            'in disconnection mode
        End Try
    End Sub

    ''' <summary>
    ''' A value below 1 moves on to the next source: first the user key, then the machine key, then
    ''' the built-in value. For example, if the user value is absent and the machine value is 0, red
    ''' becomes 600. Both thresholds are in kb, the same unit processfigures compares.
    ''' </summary>
    Sub getvalues()                      ' Gets the warning thresholds from the registry
        Dim serverdefault As String = "HKEY_LOCAL_MACHINE\software\SelmeTia\HDXmonitor"
        Dim userdefault As String = "HKEY_CURRENT_USER\software\SelmeTia\HDXmonitor"
        Dim minvalue, maxvalue As Integer

        maxvalue = My.Computer.Registry.GetValue(userdefault, "redwarning", Nothing)      '###############THE VALUES
        If maxvalue < 1 Then
            maxvalue = My.Computer.Registry.GetValue(serverdefault, "redwarning", Nothing)   '***SERVER DEFAULT****
            If maxvalue < 1 Then
                maxvalue = 600
            End If
        End If

        minvalue = My.Computer.Registry.GetValue(userdefault, "yellowwarning", Nothing)     '### same but diff
        If minvalue < 1 Then
            minvalue = My.Computer.Registry.GetValue(serverdefault, "yellowwarning", Nothing)   '***SERVER DEFAULT****
            If minvalue < 1 Then
                minvalue = 300
            End If
        End If

        RedWarning = maxvalue
        YellowWarning = minvalue
        If YellowWarning > RedWarning Then
            MsgBox("The yellow warning metric (" & YellowWarning & ") is greater than the red warning (" & RedWarning & "), this will lead to unwanted results, Closing")
            End
        End If
    End Sub
    ''' <summary>
    ''' Values above 10000 kb are shown in mb with two decimals, so 12000 becomes 11.72 mb. The
    ''' colour checks are strict, so a value equal to a threshold keeps the lower colour.
    ''' </summary>
    Sub processfigures(input As Integer, lbl As Label)
        If input > 10000 Then
            Dim input2 As Double = (input / 1024)
            input2 = Math.Round(input2, 2)
            lbl.Text = input2 & " mb"
        Else
            lbl.Text = input & " kb"
        End If

        If input > RedWarning Then
            lbl.ForeColor = Color.Red
        ElseIf input > YellowWarning Then
            lbl.ForeColor = Color.Yellow
        Else
            lbl.ForeColor = Color.White
        End If
    End Sub
    Public Sub reportSession()
        ' Bandwidth goes through converter to get kb, and processfigures converts the resulting
        ' text to an Integer. Latency is shown as read.
        Dim inputconv As String = converter(inCounter.NextValue.ToString)
        Dim outputconv As String = converter(OutCounter.NextValue.ToString)
        Dim latencyconv As String = latencyCounter.NextValue.ToString

        processfigures(inputconv, lblin)
        processfigures(outputconv, lblout)

        lblLatency.Text = latencyconv & " ms"

    End Sub


    ''' <summary>
    ''' Returns the full matching instance name, or "Error" when nothing matches. If the category
    ''' cannot be opened, the user sees a message and the result is also "Error".
    ''' </summary>
    Public Function getusercounter()
        Dim user As String = Environ("username")
        Dim result As String = ""
        Dim sessionname As String = Environ("sessionname").ToLower
        Select Case sessionname                '* determines the type of session
            Case "console"
            Case "ica*"
            Case "RDP*"
        End Select

        Dim category As System.Diagnostics.PerformanceCounterCategory
        Dim arrInstances() As String
        Dim strInstance As String

        '### Connecting to the category Ica Session
        Try
            category = _
                New System.Diagnostics.PerformanceCounterCategory("Ica Session")


            '### Gtting the instance from the category
            arrInstances = category.GetInstanceNames() '  From the instance get the process info

            '### Sorting through instances for the username
            For Each strInstance In arrInstances
                ' The first instance whose name holds the user name in brackets wins, and any later
                ' matches are ignored.
                If strInstance.Contains("(" & user & ")") Then '* the sesh channel instance contains the username
                    result = strInstance
                    Exit For                                   '* once found exit the loop
                End If
            Next
        Catch ex As Exception
            MsgBox("exception in getusercounter: " & ex.Message())
        End Try

        If result = "" Then
            Return "Error"                                     '* if no sesh channel for the username is found
        Else
            Return result
        End If
    End Function

    ''' <summary>
    ''' All three counters share the single instance name, and that name becomes the group caption,
    ''' which the ticker later compares against.
    ''' </summary>
    Public Sub declarecounters(ByVal result As String)          '* defines the performance counters for the
        inCounter.CategoryName = "ICA Session"                  '* currently logged on user
        inCounter.CounterName = "Input Session Bandwidth"
        inCounter.InstanceName = result

        OutCounter.CategoryName = "ICA Session"
        OutCounter.CounterName = "Output Session Bandwidth"
        OutCounter.InstanceName = result

        latencyCounter.CategoryName = "ICA Session"
        latencyCounter.CounterName = "Latency - Last Recorded"
        latencyCounter.InstanceName = result

        GroupBox1.Text = result
    End Sub

    ''' <summary>
    ''' Divides by 1024 and rounds with CInt, which rounds halves to even: 1536 gives 2 and 2560
    ''' also gives 2. Negative results become 0, and the value is returned as text.
    ''' </summary>
    Public Function converter(ByVal input As String)
        Dim inputInt As Integer = CInt(input / 1024)
        Dim result As String
        If inputInt < 0 Then
            result = 0
        Else
            result = inputInt
        End If
        Return result
    End Function

    ''' <summary>
    ''' Each click on the icon flips between the docked and undocked states.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
            undock()
        Else
            dockform()
        End If

    End Sub

    ''' <summary>
    ''' Only the undocked form asks before closing, and answering No cancels the close. A docked
    ''' form closes without asking.
    ''' </summary>
    Private Sub Small_Overlay_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D Then
            If Me.promptbeforeclose = True Then
                Dim x As MsgBoxResult = MsgBox("Are you sure you wish to close the HDX Watcher?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "HDX Watcher")
                If x = MsgBoxResult.No Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moving the undocked form pauses the timer. ResizeEnd also fires when a move finishes and
    ''' turns the timer back on.
    ''' </summary>
    Private Sub Small_Overlay_Move(sender As Object, e As System.EventArgs) Handles Me.Move
        If Me.FormBorderStyle <> Windows.Forms.FormBorderStyle.None Then
            Ticker.Enabled = False
        End If
    End Sub

    Private Sub Small_Overlay_ResizeEnd(sender As Object, e As System.EventArgs) Handles Me.ResizeEnd

        Ticker.Enabled = True
    End Sub

    Private Sub PictureBox2_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
            ' While docked, a drag on the icon only slides the form sideways by the drag distance
            ' and keeps it on the top edge.
            Me.Location = New Point(Me.Location.X + e.X - dragstart, 0)
        End If
    End Sub

    ''' <summary>
    ''' Records where inside the icon the press began. MouseUp uses it for the drag distance, so
    ''' pressing at 10 and releasing at 70 shifts the docked form 60 px right.
    ''' </summary>
    Private Sub PictureBox2_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown
        dragstart = e.X
    End Sub
End Class
