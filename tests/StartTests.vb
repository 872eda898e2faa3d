Public Class StartTests

    <Fact>
    Public Sub ProbeDialogs()
        Dim seen = Answering(Sub() MsgBox("hello there", MsgBoxStyle.YesNo), Reply(DialogResult.Yes))
        Assert.Contains("hello there", String.Join(";", seen))
        Assert.Equal(Application.StartupPath, Path.GetDirectoryName(GetType(VisLog.frmMain).Assembly.Location))
    End Sub

End Class
