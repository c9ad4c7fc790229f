Imports NutritionAtHand.KR

''' <summary>Start, trial, Auto KeyBoard and Unload (jobs 1, 2, 9, 11).</summary>
Public Class ProgramTests
    Inherits Harness

    <Fact>
    Public Sub FirstStartWritesTrialRecordAndShowsFoodPanel()
        Dim main As MainForm = Nothing
        Assert.Equal({"Demo, 15 Days Left"}, Start(main))
        Assert.True(File.Exists(Record))
        Assert.True(main.USDAFl.Visible)
    End Sub

    <Fact>
    Public Sub ExpiredTrialKeepsFoodPanelHidden()
        SetStart(16)
        Dim main As MainForm = Nothing
        Assert.Equal({"Demo Expired"}, Start(main))
        Assert.False(main.USDAFl.Visible)
    End Sub

    <Theory>
    <InlineData(15, "Demo, 0 Days Left")>
    <InlineData(16, "Demo Expired")>
    <InlineData(-16, "Demo Expired")>
    Public Sub TrialCountsDaysFromTheStartInEitherDirection(ByVal daysBack As Integer, ByVal status As String)
        SetStart(daysBack)
        Assert.Equal(status, New MainForm().CheckRegdat(Nothing))
    End Sub

    <Fact>
    Public Sub AutoKeyBoardTogglesIsKeptApartFromTheKeyAndDrivesInputPanel()
        Dim main As MainForm = Nothing
        Start(main)
        Assert.True(main.AutoKeyPad.Checked)
        main.USDAFl.LookUp.Focus()
        Assert.True(main.InputPanel1.Enabled)
        main.USDAFl.USDARecords.Focus()
        Assert.False(main.InputPanel1.Enabled)

        main.WriteReg("KEY-1")
        main.AutoKeyPad.PerformClick()
        Assert.False(main.AutoKeyPad.Checked)
        main.USDAFl.LookUp.Focus()
        Assert.False(main.InputPanel1.Enabled)

        Shut(main)
        Start(main)
        Assert.False(main.AutoKeyPad.Checked)
        Dim key As String = Nothing
        main.CheckRegdat(key)
        Assert.Equal("KEY-1", key)
        main.AutoKeyPad.PerformClick()
        Assert.Equal(1, main.ReadPID())
    End Sub

    <Fact>
    Public Sub UnloadEndsTheProgram()
        Dim main As MainForm = Nothing
        Start(main)
        main.MIUnload.PerformClick()
        Assert.True(main.IsDisposed)
        ' Mono posts the quit to the thread that set up its windowing; take it off so later loops run.
        Application.DoEvents()
    End Sub
End Class
