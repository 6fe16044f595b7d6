''' <summary>
''' The device jobs against the TXT stand-in of stubs/txt at 127.0.0.1. Each test puts the device's
''' sounds folder back as it found it.
''' </summary>
Public Class DeviceTests
    Implements IDisposable

    ''' <summary>
    ''' The tests read and change this folder directly through the local file system while the
    ''' program reaches it over SFTP on the local device, so both must see the same folder at this
    ''' path.
    ''' </summary>
    Const DeviceSounds = "/opt/knobloch/Sounds"
    ''' <summary>
    ''' The log only grows with every play on the device, so a test counts its lines before playing
    ''' and checks only the lines added after.
    ''' </summary>
    Const PlayLog = "/home/ROBOPro/ftrobopy.log"
    ''' <summary>
    ''' Full path to file bytes for every file in the device sounds folder, taken when the test
    ''' instance is built and written back by Dispose.
    ''' </summary>
    Private ReadOnly Before As Dictionary(Of String, Byte())
    Private ReadOnly P As New ProgramRun()

    Public Sub New()
        ' Taken before any test body runs, so whatever a test adds, deletes or overwrites in the
        ' folder can be undone afterwards.
        Before = Directory.GetFiles(DeviceSounds).ToDictionary(Function(F) F, Function(F) File.ReadAllBytes(F))
        ' P's initializer runs before this line and has already copied the stock data files, so
        ' the appended login line stays in place for this test's run.
        File.AppendAllText(ProgramRun.DataFile("Devices.par"), "127.0.0.1 ID:ROBOPro PW:ROBOPro" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Every file is deleted first so that files a test added, such as 30usr_song.wav, disappear,
    ''' and then the snapshot is written back unchanged.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each F In Directory.GetFiles(DeviceSounds)
            File.Delete(F)
        Next
        For Each F In Before
            File.WriteAllBytes(F.Key, F.Value)
        Next
    End Sub

    ''' <summary>
    ''' File names only, sorted ordinally, so the checks after an update do not depend on culture or
    ''' on full paths.
    ''' </summary>
    Private Shared Function DeviceFiles() As String()
        Return Directory.GetFiles(DeviceSounds).Select(Function(F) Path.GetFileName(F)).OrderBy(Function(F) F, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>
    ''' The Backup answer is queued after the search click and before the connect click, since the
    ''' connect click shows the backup question and blocks until it is answered; Nothing queues no
    ''' answer when no box is expected.
    ''' </summary>
    Private Sub Connect(Main As frmHello, Backup As String)
        Main.cmdSearchNewDevice.PerformClick()
        If Backup IsNot Nothing Then P.Answer(Backup)
        Main.cmdConnect.PerformClick()
    End Sub

    ''' <summary>
    ''' The value goes through the cell's editing ComboBox between BeginEdit and EndEdit, as a
    ''' user's choice would, and the last assert checks that the choice really reached the cell.
    ''' </summary>
    Private Shared Sub Choose(Main As frmHello, Row As Integer, Sound As String)
        Main.dgvSoundTable.CurrentCell = Main.dgvSoundTable.Rows(Row).Cells(2)
        Main.dgvSoundTable.BeginEdit(True)
        DirectCast(Main.dgvSoundTable.EditingControl, ComboBox).SelectedItem = Sound
        Main.dgvSoundTable.EndEdit()
        Assert.Equal(Sound, Main.dgvSoundTable.Rows(Row).Cells(2).Value)
    End Sub

    <Fact>
    Public Sub FindDevicesListsTheDevicesThatAnswer()
        P.Run(
            Sub(Main)
                Main.cmdSearchNewDevice.PerformClick()
                ' Only the one device that answers the search is listed, and it is preselected for
                ' connecting.
                Assert.Equal({"127.0.0.1"}, Main.cboDevices.Items.Cast(Of String))
                Assert.Equal("127.0.0.1", Main.cboDevices.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ConnectShowsTheHostNameAndAsksForTheBackup()
        P.Run(
            Sub(Main)
                Connect(Main, "No")
                Assert.Equal({"Backup"}, P.Asked)
                ' The device is reached on the local machine, so its hostname answer equals
                ' Environment.MachineName, and the message shown for the Backup question carries
                ' both address and host name.
                Assert.Contains("127.0.0.1 (" & Environment.MachineName & ")", P.Messages(0))
                Assert.Equal("ONLINE", Main.ToolStripStatusLabel2.Text)
                Assert.True(Main.cmdDisconnect.Enabled)
                Assert.True(Main.cmdPlaySoundOnTXT.Enabled)
                ' Answering No to the backup question must copy nothing into Original.
                Assert.Empty(Directory.GetFiles(P.Original))
            End Sub)
    End Sub

    <Fact>
    Public Sub BackupCopiesStockSoundsToOriginalAndImportedOnesToReady()
        ' An imported file on the device carries a two-digit slot prefix before its usr_ name, and
        ' a file already in Original must survive the backup unchanged.
        File.WriteAllText(Path.Combine(DeviceSounds, "30usr_song.wav"), "imported")
        File.WriteAllText(Path.Combine(P.Original, "01_Airplane.wav"), "kept")
        P.Run(
            Sub(Main)
                Connect(Main, "Yes")
                Assert.Equal(29, Directory.GetFiles(P.Original).Length)
                Assert.Equal("kept", File.ReadAllText(Path.Combine(P.Original, "01_Airplane.wav")))
                ' A stock sound missing from Original is copied byte for byte from the device.
                Assert.Equal(File.ReadAllBytes(Path.Combine(DeviceSounds, "07_Crackling_wood.wav")), File.ReadAllBytes(Path.Combine(P.Original, "07_Crackling_wood.wav")))
                ' The imported file lands in Ready without its slot prefix: 30usr_song.wav becomes
                ' usr_song.wav.
                Assert.Equal({"usr_song.wav"}, Directory.GetFiles(P.Ready).Select(Function(F) Path.GetFileName(F)))
                Assert.Contains("usr_song", DirectCast(Main.dgvSoundTable.Rows(0).Cells(2), DataGridViewComboBoxCell).Items.Cast(Of String))
            End Sub)
    End Sub

    <Fact>
    Public Sub DisconnectClosesTheSession()
        P.Run(
            Sub(Main)
                Connect(Main, "No")
                Main.cmdDisconnect.PerformClick()
                Assert.Equal("Device disconnected", Main.ToolStripStatusLabel1.Text)
                Assert.Equal("OFFLINE", Main.ToolStripStatusLabel2.Text)
                Assert.True(Main.cmdConnect.Enabled)
                Assert.False(Main.cmdPlaySoundOnTXT.Enabled)
                ' An empty Sessions shows that disconnecting removed the session entry as CloseTXT
                ' does.
                Assert.Empty(ftRoboRemote.Sessions)
            End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingASoundFlagsTheRowAndEnablesUpdateWhenConnected()
        ' A file in Ready is what makes usr_song a choice in the table's combo column.
        File.WriteAllText(Path.Combine(P.Ready, "usr_song.wav"), "")
        P.Run(
            Sub(Main)
                Choose(Main, 30, "usr_song")
                Assert.True(CBool(Main.dgvSoundTable.Rows(30).Cells(3).Value))
                ' Choosing a sound flags its row, but Update stays disabled until a device is
                ' connected.
                Assert.False(Main.cmdUpdateTXT.Enabled)
                Connect(Main, "No")
                Assert.True(Main.cmdUpdateTXT.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub PlayOnTxtPlaysTheSelectedRowsSoundNumber()
        P.Run(
            Sub(Main)
                Connect(Main, "No")
                ' Row 6 holds sound number 7, and the device's log must show exactly one new line
                ' for it.
                Main.dgvSoundTable.CurrentCell = Main.dgvSoundTable.Rows(6).Cells(1)
                Dim Played = If(File.Exists(PlayLog), File.ReadAllLines(PlayLog).Length, 0)
                Main.cmdPlaySoundOnTXT.PerformClick()
                Assert.Equal({"7 1 07_Crackling_wood.wav"}, File.ReadAllLines(PlayLog).Skip(Played))
            End Sub)
    End Sub

    <Fact>
    Public Sub CopyFromTxtRebuildsTheTableFromTheDeviceFiles()
        ' The device gets an imported file in place of stock sound 05 and another in free slot 31,
        ' so the rebuilt table must flag just those two rows, showing the imported name in the new
        ' definition column.
        File.Delete(Path.Combine(DeviceSounds, "05_Car_horn_short.wav"))
        File.WriteAllText(Path.Combine(DeviceSounds, "05usr_horn.wav"), "imported")
        File.WriteAllText(Path.Combine(DeviceSounds, "31usr_song.wav"), "imported")
        P.Run(
            Sub(Main)
                Connect(Main, "Yes")
                P.Answer("OK")
                Main.cmdSoundTableFillFromActiveTXT.PerformClick()
                Dim Rows = Main.dgvSoundTable.Rows.Cast(Of DataGridViewRow).Where(Function(R) CBool(R.Cells(3).Value)).Select(Function(R) R.Cells(1).Value & "=" & R.Cells(2).Value)
                Assert.Equal({"05_Car_horn_short=usr_horn", "31=usr_song"}, Rows)
                Assert.Contains("'127.0.0.1')", Main.lblSoundTable.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub UpdateTxtReplacesTheFilesOfEachFlaggedRow()
        ' Slot 07 now holds an imported file and the stock one is only in Original, while Ready
        ' holds the new song, so the update must restore one slot and upload into another.
        File.Delete(Path.Combine(DeviceSounds, "07_Crackling_wood.wav"))
        File.WriteAllText(Path.Combine(DeviceSounds, "07usr_old.wav"), "imported")
        File.WriteAllText(Path.Combine(DeviceSounds, "30usr_older.wav"), "imported")
        File.WriteAllText(Path.Combine(P.Original, "07_Crackling_wood.wav"), "original")
        File.WriteAllText(Path.Combine(P.Ready, "usr_song.wav"), "new song")
        P.Run(
            Sub(Main)
                Connect(Main, "No")
                Choose(Main, 6, "----")
                Choose(Main, 31, "usr_song")
                Main.cmdUpdateTXT.PerformClick()
                Assert.Equal("TXT updated", Main.ToolStripStatusLabel1.Text)
                Assert.DoesNotContain(Main.dgvSoundTable.Rows.Cast(Of DataGridViewRow), Function(R) CBool(R.Cells(3).Value))
            End Sub)
        ' Checked after Run returns, when the session is closed and the device folder holds the
        ' final state.
        Assert.Equal("original", File.ReadAllText(Path.Combine(DeviceSounds, "07_Crackling_wood.wav")))
        Assert.Equal("new song", File.ReadAllText(Path.Combine(DeviceSounds, "30usr_song.wav")))
        Assert.DoesNotContain("07usr_old.wav", DeviceFiles())
        Assert.DoesNotContain("30usr_older.wav", DeviceFiles())
    End Sub

    <Fact>
    Public Sub AWrongPasswordOrAnUnknownDeviceLeavesTheProgramOffline()
        ' The file is rewritten with two header lines ahead of a login whose password the device
        ' refuses.
        File.WriteAllText(ProgramRun.DataFile("Devices.par"), "header" & vbCrLf & "header" & vbCrLf & "127.0.0.1 ID:ROBOPro PW:wrong" & vbCrLf)
        P.Run(
            Sub(Main)
                ' No answer is queued, since a failed connection must not show the backup
                ' question.
                Connect(Main, Nothing)
                Assert.Equal("Connection to 127.0.0.1 failed", Main.ToolStripStatusLabel1.Text)
                ' A second attempt goes to a host name that no device answers on.
                Main.cboDevices.Text = "localhost"
                Main.cmdConnect.PerformClick()
                Assert.Equal("Connection to localhost failed", Main.ToolStripStatusLabel1.Text)
                Assert.Equal("OFFLINE", Main.ToolStripStatusLabel2.Text)
                Assert.True(Main.cmdConnect.Enabled)
            End Sub)
        ' Any message box nobody waited for would be noted in Asked, so an empty list shows that
        ' neither failure opened one.
        Assert.Empty(P.Asked)
    End Sub

End Class
