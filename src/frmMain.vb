''' <summary>
''' Connects each button of the form to one call into the program's device helpers. Connecting opens
''' the device and then shows the result of the presence check. The get and set buttons exchange
''' either a numbered configuration topic or the line settings. Each read goes through
''' ShowReadSettings, and each write result is shown as returned in the status label.
''' </summary>
Public Class frmMain

    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        FTopenDevice()
        ' The presence check's text is shown as returned; the tests expect "OK" once the board
        ' answers.
        tsslMessages.Text = DevicePresent()
    End Sub

    Private Sub btnGetSettings_Click(sender As Object, e As EventArgs) Handles btnGetSettings.Click
        ShowReadSettings(GetSettings(nudTopic.Value), txtSettings)
    End Sub

    Private Sub btnSetSettings_Click(sender As Object, e As EventArgs) Handles btnSetSettings.Click
        ' The topic number goes in as one leading character ahead of the typed text, so topic and
        ' data travel as a single string; a five-character entry comes back as "ERROR".
        tsslMessages.Text = SetSettings(Chr1252(nudTopic.Value) & txtSettings.Text)
    End Sub

    Private Sub btnGetLineSettings_Click(sender As Object, e As EventArgs) Handles btnGetLineSettings.Click
        ShowReadSettings(GetLineSettings(), txtLineSettings)
    End Sub

    Private Sub btnSetLineSettings_Click(sender As Object, e As EventArgs) Handles btnSetLineSettings.Click
        tsslMessages.Text = SetLineSettings(txtLineSettings.Text)
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        FTresetDevice()
    End Sub

    Private Sub btnDisconnect_Click(sender As Object, e As EventArgs) Handles btnDisconnect.Click
        FTclose()
    End Sub

    ' Shows the settings read in their box and "OK", or only "ERROR".
    Private Sub ShowReadSettings(strSettings As String, txtBox As TextBox)
        ' Only an exact "ERROR" reply counts as failure, and on failure the box keeps whatever it
        ' showed before.
        If strSettings = "ERROR" Then
            tsslMessages.Text = "ERROR"
        Else
            txtBox.Text = strSettings
            tsslMessages.Text = "OK"
        End If
    End Sub
End Class
