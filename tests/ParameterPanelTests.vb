''' <summary>
''' Checks the parameter panel: toggling it swaps the connection table for the sound table and back,
''' the folder buttons fill the path boxes and settings, and a missing folder opens the panel with
''' the path marked red.
''' </summary>
Public Class ParameterPanelTests

    <Fact>
    Public Sub PanelShowsAndHidesSearchSetsFoldersAndTableRowsAreKept()
        Dim P As New ProgramRun()
        Dim Picked = Directory.CreateDirectory(Path.Combine(P.Sounds, "picked")).FullName
        P.Run(
            Sub(Main)
                Main.cmdParameter.PerformClick()
                Assert.True(Main.dgvConnectionTable.Visible)
                Assert.False(Main.dgvSoundTable.Visible)
                Assert.False(Main.cmdConnect.Enabled)

                ' The folder is set in the dialog and OK queued before the click, since the click
                ' blocks until the dialog closes.
                Main.FolderBrowserDialog1.SelectedPath = Picked
                P.Answer("OK")
                Main.cmdSearchPathSoundsFtOriginal.PerformClick()
                Assert.Equal(Picked, Main.txtPathSoundsFtOriginal.Text)
                Main.FolderBrowserDialog1.SelectedPath = P.Original
                P.Answer("OK")
                Main.cmdSearchPathSoundsFtReady.PerformClick()
                Assert.Equal(P.Original, Main.txtPathSoundsFtReady.Text)

                Main.dgvConnectionTable.Rows.Add("127.0.0.1", "ROBOPro", "ROBOPro")
                Main.cmdParameter.PerformClick()
                Assert.False(Main.dgvConnectionTable.Visible)
                Assert.True(Main.dgvSoundTable.Visible)
                Assert.True(Main.cmdConnect.Enabled)
            End Sub)
        Assert.Equal(Picked, ProgramRun.Setting("APP_PATH_SOUNDS_TXT_FT_ORIGINAL"))
        Assert.Equal(P.Original, ProgramRun.Setting("APP_PATH_SOUNDS_TXT_READY"))
        ' The connection row added in the panel becomes the third line of Devices.par.
        Assert.Equal("127.0.0.1 ID:ROBOPro PW:ROBOPro", File.ReadAllLines(ProgramRun.DataFile("Devices.par"))(2))
    End Sub

    <Fact>
    Public Sub AMissingFolderOpensThePanelWithTheFoldersMarked()
        ' Without folders the settings keep their values from the copied Setup.par, so the first
        ' play click finds a folder missing.
        Dim P As New ProgramRun(WithFolders:=False)
        P.Run(
            Sub(Main)
                P.Answer("OK")
                Main.cmdPlaySoundOnPC.PerformClick()
                Assert.Equal({"Folders"}, P.Asked)
                Assert.True(Main.dgvConnectionTable.Visible)
                Assert.Equal(Color.Red, Main.txtPathSoundsFtReady.BackColor)
            End Sub)
    End Sub

End Class
