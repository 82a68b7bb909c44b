Imports System.IO
Imports ZenvaLio

''' <summary>
''' Needs the version server of the README, serving stubs/version-server.
''' </summary>
Public Class VersionTests
    ''' <summary>
    ''' Walks five folders up from the test's output folder to the stubs the version server serves;
    ''' the tests below rewrite or move this file and always put it back.
    ''' </summary>
    Private Shared ReadOnly _sFile As String = Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "..", "..", "..", "..", "stubs", "version-server", "download", "prog", "version.xml"))

    ''' <summary>
    ''' Lets the form's timer run the check, as the program does after start.
    ''' </summary>
    Private Shared Function Tick(ByVal frm As frmZenvaLio) As Timer
        frm.tmrChekXML.Interval = 100
        frm.tmrChekXML.Enabled = True
        ' The wait ends once the tick handler has changed the interval or turned the timer off, or
        ' after WaitFor's five seconds.
        Ui.WaitFor(Function() frm.tmrChekXML.Interval <> 100 OrElse Not frm.tmrChekXML.Enabled)
        Return frm.tmrChekXML
    End Function

    <Fact>
    Public Sub TimerAnnouncesNewerVersionOnce()
        Ui.Run(Sub()
                   Dim tmr As Timer = Tick(Ui.Main())
                   ' A single caption shows the newer version was announced once, and the disabled
                   ' timer keeps it from repeating.
                   Assert.Equal({"Yeni Versiyon"}, Ui.Captions)
                   Assert.False(tmr.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub OwnVersionIsReadAndNotAnnounced()
        ' The shipped text is kept so that Finally restores it even when an assert fails.
        Dim sShipped As String = File.ReadAllText(_sFile)
        Try
            Dim oVersion As Version = Global.ZenvaLio.My.MyProject.Application.Info.Version
            ' Writes all four parts of the program's own version, so the check finds no newer one.
            File.WriteAllText(_sFile, "<versions><version><main>" & oVersion.Major & "</main><secondary>" & oVersion.Minor &
                              "</secondary><build>" & oVersion.Build & "</build><revision>" & oVersion.Revision & "</revision></version></versions>")
            Ui.Run(Sub()
                       Assert.True(Ui.Main().GetXMLCheckVers())
                       Assert.Empty(Ui.Captions)
                   End Sub)
        Finally
            File.WriteAllText(_sFile, sShipped)
        End Try
    End Sub

    <Fact>
    Public Sub UnreadableFileFailsAndTimerRetriesLater()
        File.Move(_sFile, _sFile & ".away")
        Try
            Ui.Run(Sub()
                       Dim frm As frmZenvaLio = Ui.Main()
                       Assert.False(frm.GetXMLCheckVers())
                       Dim tmr As Timer = Tick(frm)
                       tmr.Enabled = False
                       ' After the failed read, the tick leaves the timer set to 300000 ms, five
                       ' minutes, before it retries.
                       Assert.Equal(300000, tmr.Interval)
                       Assert.Empty(Ui.Captions)
                   End Sub)
        Finally
            File.Move(_sFile & ".away", _sFile)
        End Try
    End Sub
End Class
