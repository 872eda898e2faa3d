Imports VisLog

''' <summary>The start as a trial, the licence checks that refuse, and the closing question.</summary>
Public Class StartTests

    ''' <summary>
    ''' Path of a log file taken from the VISLOG_OPENER_LOG environment variable. The update test
    ''' deletes it and then waits for text to appear in it.
    ''' </summary>
    Private Shared ReadOnly OpenerLog As String = Environment.GetEnvironmentVariable("VISLOG_OPENER_LOG")

    <Fact>
    Public Sub TheProgramStartsAsATrialWithItsSoilTypesAndDefaultLibrary()
        Dim f = NewMainWindow()
        ' The soil types are cleared so that only the form load can refill them.
        mdlVisLog.SoilTypes.Clear()
        Assert.True(mdlVisLog.IsTrialVersion)
        Assert.False(f.blnForceExit)
        ' Three messages are answered in turn with OK, Cancel and OK. The second starts with
        ' "VisLog|" and the third reports a missing file, and the program still runs as a trial.
        Dim shown = Answering(Sub() Run(f, "OnFormLoad", f, EventArgs.Empty), Reply(DialogResult.OK), Reply(DialogResult.Cancel), Reply(DialogResult.OK))
        Assert.Equal(3, shown.Count)
        Assert.StartsWith("VisLog|", shown(1))
        Assert.Contains("doesn't exist", shown(2))
        Assert.True(mdlVisLog.IsTrialVersion)
        Assert.False(f.lblKey.Enabled)
        Assert.True(mdlVisLog.SoilTypes.Contains("CL"))
        Assert.Equal("Clay", CType(mdlVisLog.SoilTypes("CL"), mdlVisLog.SoilType).Grouping.Title)
        Assert.Equal(8, mdlVisLog.AllGroupTextures.Count)
    End Sub

    <Fact>
    Public Sub WithNoSubscriptionDaysLeftTheUpdateCheckSendsToThePurchasePage()
        Dim f = NewMainWindow()
        ' The log is deleted first so that any text found in it comes from this update check.
        IO.File.Delete(OpenerLog)
        Assert.False(Licensing.LicenseActivation.ActivateSuccessful())
        Dim shown = Answering(Sub() Run(f, "OnCheckForUpdatesClicked", Nothing, EventArgs.Empty), Reply(DialogResult.OK))
        Assert.Contains("expired", String.Join(";", shown))
        Assert.Contains("prod_purchase.aspx", WaitForText(OpenerLog, Function(t) t <> ""))
    End Sub

    <Fact>
    Public Sub OnlyNoKeepsTheWindowOpenAndAForcedExitAsksNothing()
        Dim f = NewMainWindow()
        Dim closing As New FormClosingEventArgs(CloseReason.UserClosing, False)
        ' A No reply cancels the close, while Yes lets it go on. Once blnForceExit is set, closing
        ' asks nothing at all.
        Answering(Sub() Run(f, "frmMain_FormClosing", f, closing), Reply(DialogResult.No))
        Assert.True(closing.Cancel)
        closing = New FormClosingEventArgs(CloseReason.UserClosing, False)
        Answering(Sub() Run(f, "frmMain_FormClosing", f, closing), Reply(DialogResult.Yes))
        Assert.False(closing.Cancel)
        f.blnForceExit = True
        Assert.Empty(Answering(Sub() Run(f, "frmMain_FormClosing", f, closing)))
    End Sub

End Class
