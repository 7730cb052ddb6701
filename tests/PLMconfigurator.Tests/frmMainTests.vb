Imports PLM_configurator
Imports Xunit

' All tests share the one FTDI1 and the form's default instance.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class frmMainTests
    Private ReadOnly form As frmMain = PLM_configurator.My.MyProject.Forms.frmMain

    Public Sub New()
        form.Show()
    End Sub

    <Fact>
    Public Sub ConnectFindsTheBoard()
        boolDeviceConnected = False
        form.btnConnect.PerformClick()
        Assert.Equal("OK", form.tsslMessages.Text)
        Assert.True(boolDeviceConnected)
    End Sub

    <Fact>
    Public Sub SettingsAreWrittenAndReadBackAndAShortEntryFails()
        form.btnConnect.PerformClick()
        form.nudTopic.Value = 3
        form.txtSettings.Text = "ABCDEFGH"
        form.btnSetSettings.PerformClick()
        Assert.Equal("OK", form.tsslMessages.Text)
        form.txtSettings.Text = ""
        form.btnGetSettings.PerformClick()
        Assert.Equal("ABCDEFGH", form.txtSettings.Text)
        Assert.Equal("OK", form.tsslMessages.Text)

        form.txtSettings.Text = "ABCDE"
        form.btnSetSettings.PerformClick()
        Assert.Equal("ERROR", form.tsslMessages.Text)
    End Sub

    <Fact>
    Public Sub LineSettingsAreWrittenAndReadBack()
        form.btnConnect.PerformClick()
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
        form.btnConnect.PerformClick()
        form.btnReset.PerformClick()
        form.btnDisconnect.PerformClick()
        Assert.False(FTDI1.IsOpen)

        form.btnDisconnect.PerformClick()
        Assert.Equal("FTDI Device not Opened", form.tsslMessages.Text)
    End Sub
End Class
