Public Class PasswordForm
    ''' <summary>
    ''' Holds the PIN expected for the current request; the value "0" makes the form hide itself
    ''' without waiting for input.
    ''' </summary>
    Dim pin As String
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        PasswordBox.Focus()
        ' Both sides are trimmed and compared as exact strings, so "0123" does not match a stored
        ' "123"; a match hides the form and leaves password unchanged.
        If Trim(PasswordBox.Text) = pin Then
            Me.Hide()
        Else
            ' A wrong entry resets password to 0 and unticks unlockck before the form is hidden.
            password = 0
            Me.Hide()
            unlockck.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Cancelling does the same as a wrong entry: password becomes 0 and unlockck is unticked.
    ''' </summary>
    Private Sub Exit_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exit_Button.Click
        PasswordBox.Focus()
        password = 0
        unlockck.Checked = False
        Me.Hide()
    End Sub
    Private Sub PasswordBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PasswordBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter and Escape reuse the button handlers, which ignore their arguments, so passing
            ' Nothing for e is fine.
            OK_Button_Click(OK_Button, Nothing)
        End If
        If e.KeyCode = Keys.Escape Then
            Exit_Button_Click(Exit_Button, Nothing)
        End If
        ' KeyData includes modifier keys, so Shift+Down or Ctrl+Up does not match and is not
        ' intercepted; plain arrows move focus with wrap-around and the key press is suppressed.
        If e.KeyData = Keys.Down Then
            Me.SelectNextControl(sender, True, True, True, True)
            e.SuppressKeyPress = True
        End If
        If e.KeyData = Keys.Up Then
            Me.SelectNextControl(sender, False, True, True, True)
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever Visible changes, including after each Hide, so the PIN file is reloaded and
    ''' the text box cleared on hide as well as on show.
    ''' </summary>
    Private Sub PasswordForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Hiding here does not stop the handler; the rest still runs.
        If unlockck.Checked = True And password = 12 Then
            Me.Hide()
        End If
        Dim pinsetupFilen As String
        pinsetupFilen = "pinSetup" & computer & ".fil"
        Call loadone(pinsetupFilen, 0, 1, 26, pinsetupln)

        unlockck.Visible = False
        PasswordBox.Focus()
        ' The value of password selects which stored PIN is expected.
        Select Case password
            Case 1
                pin = Trim(pinSetup0.pinMaster0)
                ' Val gives 0 for blank, non-numeric or all-zero text, so "", "abc" and "0000" all
                ' become "0".
                If Val(pin) = 0 Then pin = "0"
            Case 2
                pin = Trim(pinSetup0.pinBackup0)
                If Val(pin) = 0 Then pin = "0"
            Case 3
                pin = Trim(pinSetup0.pinUNins0)
                If Val(pin) = 0 Then pin = "0"
            Case 4
                pin = Trim(pinSetup0.pinPhone0)
                If Val(pin) = 0 Then pin = "0"
            Case 5
                pin = Trim(pinSetup0.pinDiary0)
                If Val(pin) = 0 Then pin = "0"
            Case 6
                pin = Trim(pinSetup0.pinPrice0)
                If Val(pin) = 0 Then pin = "0"
            Case 7
                pin = Trim(pinSetup0.pinOrder0)
                If Val(pin) = 0 Then pin = "0"
            Case 8
                pin = Trim(pinSetup0.pinCredit0)
                If Val(pin) = 0 Then pin = "0"
            Case 9
                pin = Trim(pinSetup0.pinPoint0)
                If Val(pin) = 0 Then pin = "0"
            Case 10
                pin = Trim(pinSetup0.pinLedger0)
                If Val(pin) = 0 Then pin = "0"
            Case 11
                pin = Trim(pinSetup0.pinInvoice0)
                If Val(pin) = 0 Then pin = "0"
            Case 12
                pin = Trim(pinSetup0.pinChangeiv0)
                If Val(pin) = 0 Then
                    pin = "0"
                Else
                    ' The unlock tick box is offered only for case 12, and only when its PIN is
                    ' non-zero.
                    unlockck.Visible = True
                End If
            Case 13
                pin = Trim(pinSetup0.pinRemote0)
                If Val(pin) = 0 Then pin = "0"
            Case 14
                pin = Trim(pinSetup0.pinChangePos0)
                If Val(pin) = 0 Then pin = "0"
            Case 15
                pin = Trim(pinSetup0.pinChangeOrd0)
                If Val(pin) = 0 Then pin = "0"
            Case 16
                pin = Trim(pinSetup0.pinChangeSk0)
                If Val(pin) = 0 Then pin = "0"
            Case 17
                pin = Trim(pinSetup0.pinArchive0)
                If Val(pin) = 0 Then pin = "0"
            Case 18
                pin = Trim(pinSetup0.pinPosSetup0)
                If Val(pin) = 0 Then pin = "0"
            Case Else
                ' Any other value clears password and hides the form; pin keeps whatever it held
                ' before.
                password = 0
                Me.Hide()
        End Select
        ' A "0" PIN hides the form without prompting and leaves password as it was.
        If pin = "0" Then Me.Hide()
        PasswordBox.Text = ""
    End Sub

    Private Sub unlockck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles unlockck.CheckedChanged
        PasswordBox.Focus()
    End Sub

End Class
