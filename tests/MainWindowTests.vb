Public Class MainWindowTests

    <Fact>
    Public Sub StartLoadsSettingsLanguageTablesAndReadyList()
        Dim P As New ProgramRun()
        ' The appended login line must show up as a row of the connection table at startup.
        File.AppendAllText(ProgramRun.DataFile("Devices.par"), "127.0.0.1 ID:ROBOPro PW:secret" & vbCrLf)
        File.WriteAllText(Path.Combine(P.Ready, "usr_song.wav"), "")
        P.Run(
            Sub(Main)
                Assert.Equal(922, Main.Width)
                Assert.Equal("Connect Device", Main.cmdConnect.Text)
                Assert.Equal("Sound Table (standard)", Main.lblSoundTable.Text)
                Assert.Equal("127.0.0.1", Main.dgvConnectionTable.Rows(0).Cells("ColumnIP").Value)
                Assert.Equal("secret", Main.dgvConnectionTable.Rows(0).Cells("ColumnPassword").Value)
                Assert.Equal(39, Main.dgvSoundTable.Rows.Count)
                Assert.Equal("01_Airplane", Main.dgvSoundTable.Rows(0).Cells(1).Value)
                ' Row 29 is the first free slot: a number as its label and the default choice plus
                ' every sound found in Ready.
                Assert.Equal("30", Main.dgvSoundTable.Rows(29).Cells(1).Value)
                Dim Choice = DirectCast(Main.dgvSoundTable.Rows(29).Cells(2), DataGridViewComboBoxCell)
                Assert.Equal("----", Choice.Value)
                Assert.Equal({"----", "usr_song"}, Choice.Items.Cast(Of String))
            End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingGermanRelabelsEveryControl()
        Dim P As New ProgramRun()
        P.Run(
            Sub(Main)
                ' Sorted, so the check does not depend on the order the languages are listed in.
                Assert.Equal({"English", "German"}, Main.cboLanguages.Items.Cast(Of String).OrderBy(Function(L) L))
                Main.cboLanguages.SelectedItem = "German"
                Assert.Equal("Gerät verbinden", Main.cmdConnect.Text)
                Assert.Equal("Sound-Tabelle (Standard)", Main.lblSoundTable.Text)
                Assert.Equal("Neue Definition", Main.dgvSoundTable.Columns("ColumnNewDef").HeaderText)
                Assert.Equal("OFFLINE", Main.ToolStripStatusLabel2.Text)
            End Sub)
        ' Read after Run returns, once the window has closed and the chosen language is in
        ' Setup.par.
        Assert.Equal("German", ProgramRun.Setting("APP_LANGUAGE_NAME"))
    End Sub

    <Fact>
    Public Sub StandardSetupAfterOkFlagsEveryRow()
        Dim P As New ProgramRun()
        P.Run(
            Sub(Main)
                Main.dgvSoundTable.Rows(2).Cells(1).Value = "99"
                ' Cancel must leave the edited value in place; only OK restores the standard
                ' table.
                P.Answer("Cancel")
                Main.cmdSoundTableResetToStandard.PerformClick()
                Assert.Equal("99", Main.dgvSoundTable.Rows(2).Cells(1).Value)
                P.Answer("OK")
                Main.cmdSoundTableResetToStandard.PerformClick()
                Assert.Equal({"Copy request", "Copy request"}, P.Asked)
                Assert.Equal("03_Bell", Main.dgvSoundTable.Rows(2).Cells(1).Value)
                ' After the reset every row is flagged, yet Update stays disabled without a
                ' device.
                Assert.All(Main.dgvSoundTable.Rows.Cast(Of DataGridViewRow), Sub(R) Assert.True(CBool(R.Cells(3).Value)))
                Assert.False(Main.cmdUpdateTXT.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub CopyrightAndHelpShowTheirTextAndHideWhenPressedAgain()
        Dim P As New ProgramRun()
        P.Run(
            Sub(Main)
                Main.cmdCopyright.PerformClick()
                Assert.True(Main.rtfBoxCopyrightHelp.Visible)
                Assert.Contains("freeware", Main.rtfBoxCopyrightHelp.Text)
                Assert.False(Main.cmdHelp.Enabled)
                Main.cmdCopyright.PerformClick()
                Assert.False(Main.rtfBoxCopyrightHelp.Visible)

                Main.cboLanguages.SelectedItem = "German"
                Main.cmdHelp.PerformClick()
                Assert.Contains("Geräte suchen", Main.rtfBoxCopyrightHelp.Text)
                Main.cmdHelp.PerformClick()
                Assert.True(Main.dgvSoundTable.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub HelpFallsBackToEnglishForALanguageWithoutHelp()
        Dim P As New ProgramRun()
        ' A language file copied under a new name has no help text of its own, so help must fall
        ' back to the English text; the Finally deletes the copy so later tests still find exactly
        ' two languages.
        File.Copy(ProgramRun.DataFile("Language.English.par"), ProgramRun.DataFile("Language.Test.par"), True)
        Try
            P.Run(
                Sub(Main)
                    Main.cboLanguages.SelectedItem = "Test"
                    Main.cmdHelp.PerformClick()
                    Assert.Contains("Find Devices", Main.rtfBoxCopyrightHelp.Text)
                End Sub)
        Finally
            File.Delete(ProgramRun.DataFile("Language.Test.par"))
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheWindowWritesSettingsAndConnectionTableBack()
        Dim P As New ProgramRun()
        P.Run(
            Sub(Main)
                Main.dgvConnectionTable.Rows.Add("127.0.0.1", "ROBOPro", "ROBOPro")
                Main.Width = 1000
                Main.Close()
            End Sub)
        Assert.Equal("1000", ProgramRun.Setting("APP_WINDOW_WIDTH"))
        Assert.Equal(P.Ready, ProgramRun.Setting("APP_PATH_SOUNDS_TXT_READY"))
        ' Line index 2 follows the two header lines of Devices.par.
        Assert.Equal("127.0.0.1 ID:ROBOPro PW:ROBOPro", File.ReadAllLines(ProgramRun.DataFile("Devices.par"))(2))
    End Sub

    <Fact>
    Public Sub ResizingLaysOutTheControlsAndKeepsAMinimumSize()
        Dim P As New ProgramRun()
        P.Run(
            Sub(Main)
                Main.Size = New Size(1100, 700)
                ' The sound table keeps 20 pixels to the right edge and the Play button sits 60
                ' pixels plus its height above the bottom.
                Assert.Equal(1100 - 20, Main.dgvSoundTable.Right)
                Assert.Equal(700 - Main.cmdPlaySoundOnPC.Height - 60, Main.cmdPlaySoundOnPC.Top)
                Main.Size = New Size(200, 100)
                ' A size below the minimum is raised to 500 by 300.
                Assert.Equal(New Size(500, 300), Main.Size)
                ' Resized back so the saved size checked after the run is 1100 by 700.
                Main.Size = New Size(1100, 700)
            End Sub)
        Assert.Equal("1100", ProgramRun.Setting("APP_WINDOW_WIDTH"))
        Assert.Equal("700", ProgramRun.Setting("APP_WINDOW_HEIGHT"))
    End Sub

End Class
