''' <summary>
''' Import a sound file, name it and play sounds on the PC, with the stand-ins of stubs/: lame.exe,
''' libMsacm32.so and the ALSA speaker that writes what it plays to a file.
''' </summary>
Public Class ImportAndPlayTests

    ''' <summary>
    ''' A fresh ProgramRun per test instance gives each test its own empty temporary sound folders.
    ''' </summary>
    Private ReadOnly P As New ProgramRun()

    Shared Sub New()
        ' Runs once before any test of the class, so every play on the PC uses the ALSA
        ' configuration placed next to the test binaries.
        Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "asound.conf"))
    End Sub

    Private Shared Sub Tool(Name As String, Arguments As String)
        ' Standard error is read to its end before WaitForExit, so a tool that writes much to it
        ' cannot block on a full pipe while the test waits; any exit code but 0 fails the test.
        Using Run = Process.Start(New ProcessStartInfo(Name, Arguments) With {.UseShellExecute = False, .RedirectStandardError = True})
            Run.StandardError.ReadToEnd()
            Run.WaitForExit()
            Assert.Equal(0, Run.ExitCode)
        End Using
    End Sub

    ''' <summary>An mp3 of Seconds of a 440 Hz tone, 44100 Hz stereo, made with sox and lame.</summary>
    Private Function MakeMp3(Seconds As Double) As String
        ' sox writes the tone as a WAV file and lame encodes it, both inside this test's temporary
        ' folder.
        Dim Wave = Path.Combine(P.Sounds, "tone.wav")
        Tool("sox", "-n -r 44100 -c 2 -b 16 " & Wave & " synth " & Seconds & " sine 440")
        Tool("lame", "--quiet " & Wave & " " & Path.Combine(P.Sounds, "tone.mp3"))
        Return Path.Combine(P.Sounds, "tone.mp3")
    End Function

    ''' <summary>The bytes of the data chunk of a WAV file.</summary>
    Private Shared Function SoundData(FileName As String) As Byte()
        Dim Bytes = File.ReadAllBytes(FileName)
        ' Chunks start after the 12 bytes of RIFF header; each has a 4-byte id and a 4-byte
        ' little-endian length, so a 16-byte fmt chunk at 12 puts the next chunk at 12 + 8 + 16 =
        ' 36.
        Dim At = 12
        Do While Text.Encoding.ASCII.GetString(Bytes, At, 4) <> "data"
            At += 8 + BitConverter.ToInt32(Bytes, At + 4)
        Loop
        Return Bytes.Skip(At + 8).Take(BitConverter.ToInt32(Bytes, At + 4)).ToArray()
    End Function

    ''' <summary>
    ''' Both answers are queued before the caller clicks Import, in the order the program opens the
    ''' file dialog and then the naming dialog, since the click blocks while they are open.
    ''' </summary>
    Private Sub Import(Mp3 As String, Name As String)
        P.PickFile(Mp3)
        P.OnDialog(Of frmSetSoundFileName)(
            Sub(Naming)
                ' Typed one character at a time, so the naming checks run for each keystroke.
                ProgramRun.TypeText(Naming.txtSoundFileNameNew, Name)
                Naming.cmdOK.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub ImportConvertsAnMp3ForTheTxtIntoTheReadyFolder()
        ' A one-second tone gives a known length after conversion.
        Dim Mp3 = MakeMp3(1)
        P.Run(
            Sub(Main)
                Import(Mp3, "tone")
                Main.cmdImportSoundFile.PerformClick()
                Assert.Contains("usr_tone", DirectCast(Main.dgvSoundTable.Rows(30).Cells(2), DataGridViewComboBoxCell).Items.Cast(Of String))
            End Sub)
        Assert.Equal({"usr_tone.wav"}, Directory.GetFiles(P.Ready).Select(Function(F) Path.GetFileName(F)))
        Dim Wave = File.ReadAllBytes(Path.Combine(P.Ready, "usr_tone.wav"))
        Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(Wave, 0, 4))
        Assert.Equal(Wave.Length - 8, BitConverter.ToInt32(Wave, 4))
        ' The fmt chunk must be 16 bytes of plain PCM, one channel, 22050 Hz and 8 bits per
        ' sample, with the data chunk right after it at byte 36.
        Assert.Equal(16, BitConverter.ToInt32(Wave, 16))
        Assert.Equal(1, BitConverter.ToInt16(Wave, 20))
        Assert.Equal(1, BitConverter.ToInt16(Wave, 22))
        Assert.Equal(22050, BitConverter.ToInt32(Wave, 24))
        Assert.Equal(8, BitConverter.ToInt16(Wave, 34))
        Assert.Equal("data", Text.Encoding.ASCII.GetString(Wave, 36, 4))
        Assert.Equal(Wave.Length - 44, BitConverter.ToInt32(Wave, 40))
        ' One second of 8-bit mono at 22050 Hz is 22050 data bytes; the range allows for samples
        ' the encoder adds or drops.
        Assert.InRange(Wave.Length - 44, 21000, 23500)
        ' a 440 Hz tone at 22050 Hz repeats about every 50 samples: the samples swing far around 128
        Assert.InRange(Wave.Skip(1044).Take(100).Max(), CByte(200), CByte(255))
        Assert.InRange(Wave.Skip(1044).Take(100).Min(), CByte(0), CByte(56))
    End Sub

    <Fact>
    Public Sub NamingChecksLengthAndCharactersAsTypedAndCancelEndsTheImport()
        Dim Mp3 = MakeMp3(0.2)
        Dim Enabled As New List(Of Boolean)
        Dim Rules As New List(Of String)
        P.Run(
            Sub(Main)
                P.PickFile(Mp3)
                P.OnDialog(Of frmSetSoundFileName)(
                    Sub(Naming)
                        ' Each entry of Enabled and Rules is taken right after one change of the
                        ' name, so the lists give the dialog's state step by step.
                        Enabled.Add(Naming.cmdOK.Enabled)
                        Rules.Add(Naming.txtSoundFileNameOld.Text)
                        ProgramRun.TypeText(Naming.txtSoundFileNameNew, "my song")
                        Enabled.Add(Naming.cmdOK.Enabled)
                        Rules.Add(Naming.lblRule2Info.Text)
                        ' 31 characters is one over the limit of 30 that the rule text reports.
                        ProgramRun.TypeText(Naming.txtSoundFileNameNew, New String("a"c, 31))
                        Enabled.Add(Naming.cmdOK.Enabled)
                        Rules.Add(Naming.lblRule1Info.Text)
                        ProgramRun.TypeText(Naming.txtSoundFileNameNew, "my_song")
                        Enabled.Add(Naming.cmdOK.Enabled)
                        ' a paste from the context menu sets the text with no key event
                        Naming.txtSoundFileNameNew.Text = "my song"
                        Enabled.Add(Naming.cmdOK.Enabled)
                        Naming.cmdCancel.PerformClick()
                    End Sub)
                Main.cmdImportSoundFile.PerformClick()
            End Sub)
        ' The last False comes from setting Text directly, so the check must also run on text
        ' changes without key events.
        Assert.Equal({True, False, False, True, False}, Enabled)
        Assert.Equal({"tone", "Character not allowed [   ]", "31/30 characters at most"}, Rules)
        ' Cancel ends the import without a file in Ready.
        Assert.Empty(Directory.GetFiles(P.Ready))
    End Sub

    <Fact>
    Public Sub AFileLameCannotDecodeEndsInTheErrorBoxAndLeavesNothing()
        Dim Broken = Path.Combine(P.Sounds, "broken.mp3")
        ' Text in an mp3 file lame cannot decode, so the import must fail.
        File.WriteAllText(Broken, "not a sound")
        P.Run(
            Sub(Main)
                Import(Broken, "broken")
                ' OK is queued for the error box that the failed import shows.
                P.Answer("OK")
                Main.cmdImportSoundFile.PerformClick()
            End Sub)
        Assert.Equal({"Import error"}, P.Asked)
        Assert.Empty(Directory.GetFiles(P.Ready))
    End Sub

    <Fact>
    Public Sub PlayOnPcPlaysTheOriginalOfAStockRowAndTheReadyFileOfAnAssignedOne()
        Dim Tones = {Path.Combine(P.Original, "01_Airplane.wav"), Path.Combine(P.Ready, "usr_tone.wav")}
        Dim Heard = {Path.Combine(P.Sounds, "speaker1.wav"), Path.Combine(P.Sounds, "speaker2.wav")}
        ' Different tones, 300 Hz for the stock row and 900 Hz for the assigned one, so each
        ' captured output can be matched to its source.
        Tool("sox", "-n -r 22050 -c 1 -b 8 " & Tones(0) & " synth 0.5 sine 300")
        Tool("sox", "-n -r 22050 -c 1 -b 8 " & Tones(1) & " synth 0.5 sine 900")
        Dim Sound = Tones.Select(Function(T) SoundData(T)).ToArray()
        P.Run(
            Sub(Main)
                ' The speaker output file is switched before each play so that each sound is
                ' captured in its own file.
                Environment.SetEnvironmentVariable("SPEAKER_FILE", Heard(0))
                Main.dgvSoundTable.CurrentCell = Main.dgvSoundTable.Rows(0).Cells(1)
                Main.cmdPlaySoundOnPC.PerformClick()
                Environment.SetEnvironmentVariable("SPEAKER_FILE", Heard(1))
                Main.dgvSoundTable.Rows(29).Cells(2).Value = "usr_tone"
                Main.dgvSoundTable.CurrentCell = Main.dgvSoundTable.Rows(29).Cells(1)
                Main.cmdPlaySoundOnPC.PerformClick()
                ' With the original file gone, playing row 0 again must fail with a message naming
                ' the missing file.
                File.Delete(Tones(0))
                Main.dgvSoundTable.CurrentCell = Main.dgvSoundTable.Rows(0).Cells(1)
                Main.cmdPlaySoundOnPC.PerformClick()
                Assert.Equal("The sound file (" & P.Original & "\01_Airplane.wav) cannot be played.", Main.ToolStripStatusLabel1.Text)
            End Sub)
        ' Mono keeps the sound device open after playing: its finalizer closes it, and the
        ' speaker stand-in writes its file then
        GC.Collect()
        GC.WaitForPendingFinalizers()
        For i = 0 To 1
            Dim Data = SoundData(Heard(i))
            ' Half a second at 22050 Hz, 8-bit mono, is 11025 bytes at most; the lower bound
            ' allows for a shorter capture, and what was heard must match the start of the source
            ' data.
            Assert.InRange(Data.Length, 4000, 11025)
            Assert.Equal(Sound(i).Take(Data.Length), Data)
        Next
    End Sub

    <Fact>
    Public Sub PlayOnPcKeepsTheSlotNumbersWhenEveryFreeSlotIsTaken()
        File.WriteAllText(Path.Combine(P.Ready, "usr_tone.wav"), "")
        Dim Ids As New List(Of String)
        P.Run(
            Sub(Main)
                ' Rows 29 to 38 are ten rows, each given the same assigned sound.
                For Row = 29 To 38
                    Main.dgvSoundTable.Rows(Row).Cells(2).Value = "usr_tone"
                Next
                Main.cmdPlaySoundOnPC.PerformClick()
                Ids.AddRange(Main.dgvSoundTable.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells(1).Value)))
            End Sub)
        Assert.Equal("01_Airplane", Ids(0))
        ' The slot labels must stay as they were: the stock name for row 0 and the numbers 30 to
        ' 39 for rows 29 onwards.
        Assert.Equal(Enumerable.Range(30, 10).Select(Function(N) CStr(N)), Ids.Skip(29))
    End Sub

End Class
