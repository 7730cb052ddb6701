Imports PLM_configurator
Imports Xunit

' All tests share the one FTDI1 and the form's default instance.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class frmMainTests
    ''' <summary>
    ''' This is the project's default form instance, so every test drives the same controls and
    ''' their state carries over from test to test.
    ''' </summary>
    Private ReadOnly form As frmMain = PLM_configurator.My.MyProject.Forms.frmMain

    Public Sub New()
        ' Showing the form matters because PerformClick raises Click only on a button that is
        ' visible and enabled.
        form.Show()
    End Sub

    <Fact>
    Public Sub ConnectFindsTheBoard()
        ' Clearing the flag first shows that the click itself sets it.
        boolDeviceConnected = False
        form.btnConnect.PerformClick()
        Assert.Equal("OK", form.tsslMessages.Text)
        Assert.True(boolDeviceConnected)
    End Sub

    <Fact>
    Public Sub SettingsAreWrittenAndReadBackAndAShortEntryFails()
        ' Frames stay in code page 1252 where the system code page is another.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' A Cyrillic culture has a default ANSI code page other than 1252, so a non-ASCII
        ' character such as "À" shows whether the round trip keeps it.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ru-RU")
        Try
            form.btnConnect.PerformClick()
            ' Topic 200 is above 127, so the character that carries it is also outside ASCII.
            form.nudTopic.Value = 200
            ' Eight characters fill a topic's eight bytes.
            form.txtSettings.Text = "ÀBCDEFGH"
            form.btnSetSettings.PerformClick()
            Assert.Equal("OK", form.tsslMessages.Text)
            form.txtSettings.Text = ""
            form.btnGetSettings.PerformClick()
            Assert.Equal("ÀBCDEFGH", form.txtSettings.Text)
            Assert.Equal("OK", form.tsslMessages.Text)

            ' Five characters are too few for a topic, so the write must be refused with "ERROR".
            form.txtSettings.Text = "ABCDE"
            form.btnSetSettings.PerformClick()
            Assert.Equal("ERROR", form.tsslMessages.Text)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub LineSettingsAreWrittenAndReadBack()
        form.btnConnect.PerformClick()
        ' Four characters match the four line-setting bytes the board keeps.
        form.txtLineSettings.Text = "WXYZ"
        form.btnSetLineSettings.PerformClick()
        Assert.Equal("OK", form.tsslMessages.Text)
        form.txtLineSettings.Text = ""
        form.btnGetLineSettings.PerformClick()
        Assert.Equal("WXYZ", form.txtLineSettings.Text)
        Assert.Equal("OK", form.tsslMessages.Text)
    End Sub

    <Fact>
    Public Sub ResetThenDisconnectClosesTheChipAndAnotherDisconnectShowsTheDriverError()
        ' Connecting first keeps this test independent of the state the other tests leave behind.
        form.btnConnect.PerformClick()
        form.btnReset.PerformClick()
        form.btnDisconnect.PerformClick()
        Assert.False(FTDI1.IsOpen)

        ' A second close meets a device that is no longer open, and the driver's error text must
        ' reach the status label.
        form.btnDisconnect.PerformClick()
        Assert.Equal("FTDI Device not Opened", form.tsslMessages.Text)
    End Sub
End Class
