' Manages the sound slots of a remote device from a desktop window. The window keeps a grid that
' maps slot IDs to WAV files, converts imported MP3 or WAV files with lame.exe and NAudio into the
' ready folder, and pushes changed slots to the device through remote file calls. Startup reads
' three setting files from the executable's folder (setup, devices and sounds), and exit writes
' the setup and devices files back. Module-level state decides which buttons are enabled; above
' all TXT_REMOTE_HOST_NAME, where "OFFLINE" means not connected. The sound grid's four columns
' (type, ID, assigned name, changed flag) hold the working data, and TidyUpSoundTableReady
' compacts it before playback or upload.
Imports System.IO
Imports System.Threading
Imports System.ComponentModel

Public Class frmHello

    Dim ShowCopyrightWindow As Boolean
    ''' <summary>
    ''' True while the help text is shown in the same rich text box; cmdHelp_Click toggles it.
    ''' </summary>
    Dim ShowHelpWindow As Boolean
    ''' <summary>
    ''' True while the parameter panel (sound paths and connection table) replaces the sound table;
    ''' cmdParameter_Click toggles it.
    ''' </summary>
    Dim ShowParameterWindow As Boolean


#Region "Form Setup"
    ''' <summary>
    ''' The order of steps matters. Settings come first because the window size and language name
    ''' are stored there. The language items must be loaded before LoadConnectionTable, which fills
    ''' empty user cells from LanguagePack. The sound rows must exist before
    ''' FillSoundTableComboBoxes adds items to each row's combo. Those items must contain "----"
    ''' before every assigned-name cell is set to it.
    ''' </summary>
    Private Sub frmHello_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim i As Double

        Text = "txtAudioManager" + "  " + Application.ProductVersion + "  **Freeware**  " + Application.CompanyName

        LoadApplicationSettings()
        Application.DoEvents()

        ' Val turns the stored text into a number, so an empty or non-numeric value gives 0. The
        ' Resize handler and the ControlPositionsSetup call below then raise the size to at least
        ' 500 by 300.
        Width = Val(APP_WINDOW_WIDTH)
        Height = Val(APP_WINDOW_HEIGHT)
        CenterToScreen()

        ' Startup is disconnected, with the standard table recorded as the source. LanguageRefesh
        ' reads both values to choose its status texts and the sound table label suffix.
        TXT_REMOTE_HOST_NAME = "OFFLINE"
        APP_LAST_SOURCE_SOUND_TABLE_HOST_NAME = "STANDARD"
        APP_LAST_SOURCE_SOUND_TABLE_IP = "STANDARD"

        LoadLanguages()
        ' Every later LanguagePack.Item lookup uses the items loaded here for the saved language.
        LoadLanguageItems(APP_LANGUAGE_NAME)

        ' The LAME check must run before LanguageRefesh, which reads APP_LAME_EXIST for status
        ' label 3. Importing stays disabled when lame.exe is not beside the executable.
        APP_LAME_EXIST = LameExist()
        cmdImportSoundFile.Enabled = APP_LAME_EXIST
        Application.DoEvents()

        LanguageRefesh()

        cboLanguages.Items.Clear()
        ' LanguageGrpName(0) holds the entry count as text, and the names start at index 1. With a
        ' count of 3, indices 1 to 3 are added.
        For i = 1 To Val(LanguageGrpName(0))
            cboLanguages.Items.Add(LanguageGrpName(i))
        Next
        ' If the saved name is in the list, this selection change raises
        ' cboLanguages_SelectedIndexChanged, which reloads and reapplies the same language.
        cboLanguages.SelectedItem = APP_LANGUAGE_NAME


        ControlPositionsSetup()
        ShowCopyrightWindow = False
        ShowHelpWindow = False
        ShowParameterWindow = False

        ' Fills dgvConnectionTable from the devices file so that GetConnectionData can look up
        ' credentials on connect.
        LoadConnectionTable()

        LoadStandardSoundDef()

        FillSoundTableComboBoxes()

        Dim s As DataGridViewRow
        ' Each row starts with no assigned sound. "----" is the marker the whole form treats as an
        ' empty slot, both in playback and in upload.
        For Each s In dgvSoundTable.Rows
            dgvSoundTable.Rows(s.Index).Cells(2).Value = "----"
        Next

        txtPathSoundsFtOriginal.Text = APP_PATH_SOUNDS_TXT_FT_ORIGINAL
        txtPathSoundsFtReady.Text = APP_PATH_SOUNDS_TXT_READY

    End Sub
    ''' <summary>
    ''' On Error Resume Next keeps a failing save or close from blocking shutdown. The remote
    ''' session is closed only when TXT_REMOTE_HOST_NAME is not "OFFLINE".
    ''' </summary>
    Private Sub frmHello_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        On Error Resume Next

        Dim ReturnText As String = ""

        SaveApplicationSettings()
        SaveConnectionTable()

        ' close the connection  

        If TXT_REMOTE_HOST_NAME <> "OFFLINE" Then
            ReturnText = CloseTXT(1)
        End If

    End Sub
    ''' <summary>
    ''' Stores the size as text so SaveApplicationSettings can write it, then lays out the controls
    ''' again. ControlPositionsSetup may enlarge the form, which raises Resize again with the
    ''' corrected size.
    ''' </summary>
    Private Sub frmHello_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize

        APP_WINDOW_WIDTH = "" & Width
        APP_WINDOW_HEIGHT = "" & Height

        ControlPositionsSetup()

    End Sub
#End Region

#Region "Form Input"
    ''' <summary>
    ''' The file dialog reopens in the folder of the previous import. APP_SOUND_FILE_NAME_NEW is
    ''' cleared before frmSetSoundFileName runs, so if it is still empty afterwards the import is
    ''' dropped and nothing is converted.
    ''' </summary>
    Private Sub cmdImportSoundFile_Click(sender As System.Object, e As System.EventArgs) Handles cmdImportSoundFile.Click

        OpenFileDialog1.Title = "Sound Dateien zum Import"
        OpenFileDialog1.Filter = "mp3 files (*.mp3)|*.mp3|wav files (*.wav)|*.wav"
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.InitialDirectory = APP_PATH_SOUNDS_LAST_IMPORT

        If OpenFileDialog1.ShowDialog = DialogResult.OK Then

            APP_PATH_SOUNDS_LAST_IMPORT = Path.GetDirectoryName(OpenFileDialog1.FileName)
            APP_SOUND_FILE_NAME_OLD = Path.GetFileName(OpenFileDialog1.FileName)
            APP_SOUND_FILE_NAME_NEW = ""

            frmSetSoundFileName.ShowDialog()
            If APP_SOUND_FILE_NAME_NEW = "" Then
                Return
            End If

            ' The converted file is written into the ready folder. ConvertToWavTXT also refreshes
            ' the combo items, so the new sound can be picked at once.
            ConvertToWavTXT(APP_PATH_SOUNDS_LAST_IMPORT, APP_PATH_SOUNDS_TXT_READY, APP_SOUND_FILE_NAME_OLD)

        End If

    End Sub
    ''' <summary>
    ''' Clears any status message so that text in the old language does not stay on screen.
    ''' </summary>
    Private Sub cboLanguages_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboLanguages.SelectedIndexChanged

        ToolStripStatusLabel1.Text = ""

        ' Stored so that SaveApplicationSettings and the help file name in cmdHelp_Click use the
        ' new language.
        APP_LANGUAGE_NAME = cboLanguages.SelectedItem

        LoadLanguageItems(cboLanguages.SelectedItem)

        LanguageRefesh()

    End Sub
#End Region

#Region "Button Click"
    ''' <summary>
    ''' The End statement stops the program at once without going through FormClosing. For that
    ''' reason the settings save, the connection table save and the remote close are repeated here.
    ''' </summary>
    Private Sub cmdEndProgram_Click(sender As System.Object, e As System.EventArgs) Handles cmdEndProgram.Click

        On Error Resume Next

        Dim ReturnText As String

        SaveApplicationSettings()
        SaveConnectionTable()

        ' close the connection 

        If TXT_REMOTE_HOST_NAME <> "OFFLINE" Then
            ReturnText = CloseTXT(1)
        End If

        End ' propably not the best way to end, but it's enough

    End Sub
    Private Sub cmdCopyright_Click(sender As System.Object, e As System.EventArgs) Handles cmdCopyright.Click

        If ShowCopyrightWindow = False Then
            ShowCopyrightWindow = True

            cmdHelp.Enabled = False

            ' The file is loaded from the startup folder with no Try block here, so a missing file
            ' raises an error in this handler.
            rtfBoxCopyrightHelp.LoadFile(Application.StartupPath & "\txtAudioManager.Copyright.rtf")
            rtfBoxCopyrightHelp.Visible = True

            SetupHelpCopyrightOn()

        Else
            ShowCopyrightWindow = False

            cmdHelp.Enabled = True

            rtfBoxCopyrightHelp.Visible = False

            SetupHelpCopyrightOff()

        End If

    End Sub
    Private Sub cmdHelp_Click(sender As System.Object, e As System.EventArgs) Handles cmdHelp.Click

        If ShowHelpWindow = False Then
            ShowHelpWindow = True

            cmdCopyright.Enabled = False

            Try
                ' The file name is built from the language: language name X gives
                ' txtAudioManager.Help.X.rtf. If loading it throws, the English file is loaded
                ' instead.
                rtfBoxCopyrightHelp.LoadFile(Application.StartupPath & "\txtAudioManager.Help." & APP_LANGUAGE_NAME & ".rtf")
            Catch ex As Exception
                rtfBoxCopyrightHelp.LoadFile(Application.StartupPath & "\txtAudioManager.Help.English.rtf")
            End Try

            rtfBoxCopyrightHelp.Visible = True

            SetupHelpCopyrightOn()

        Else
            ShowHelpWindow = False

            cmdCopyright.Enabled = True

            rtfBoxCopyrightHelp.Visible = False

            SetupHelpCopyrightOff()

        End If

    End Sub
    Private Sub cmdParameter_Click(sender As System.Object, e As System.EventArgs) Handles cmdParameter.Click

        If ShowParameterWindow = False Then
            ShowParameterWindow = True

            cmdSearchNewDevice.Enabled = False
            cmdImportSoundFile.Enabled = False
            cmdHelp.Enabled = False
            cmdCopyright.Enabled = False

            cmdPlaySoundOnTXT.Visible = False
            cmdPlaySoundOnPC.Visible = False
            cmdSoundTableFillFromActiveTXT.Visible = False
            cmdSoundTableResetToStandard.Visible = False
            cmdUpdateTXT.Visible = False
            cmdDisconnect.Enabled = False
            cmdConnect.Enabled = False
            cboDevices.Enabled = False
            cboLanguages.Enabled = False
            lblLanguage.Enabled = False
            lblFindNewDevice.Enabled = False

            dgvSoundTable.Visible = False
            lblSoundTable.Visible = False

            lblConnectionTabelle.Visible = True
            lblPathSoundsFtOriginal.Visible = True
            lblPathSoundsFtReady.Visible = True
            dgvConnectionTable.Visible = True

            ' The red status text marks that parameter editing is active. It is reset to black and
            ' empty when the panel closes.
            ToolStripStatusLabel1.Text = LanguagePack.Item(25)
            ToolStripStatusLabel1.ForeColor = Color.Red


            txtPathSoundsFtOriginal.Visible = True
            txtPathSoundsFtReady.Visible = True
            cmdSearchPathSoundsFtOriginal.Visible = True
            cmdSearchPathSoundsFtReady.Visible = True

            Application.DoEvents()

        Else
            ShowParameterWindow = False

            cmdSearchNewDevice.Enabled = True
            ' Import is only offered again when lame.exe was found at startup.
            If APP_LAME_EXIST = True Then
                cmdImportSoundFile.Enabled = True
            End If
            cmdHelp.Enabled = True
            cmdCopyright.Enabled = True

            cmdPlaySoundOnTXT.Visible = True
            cmdPlaySoundOnPC.Visible = True
            cmdSoundTableFillFromActiveTXT.Visible = True
            cmdSoundTableResetToStandard.Visible = True
            cmdUpdateTXT.Visible = True
            cboDevices.Enabled = True
            cboLanguages.Enabled = True
            lblLanguage.Enabled = True
            lblFindNewDevice.Enabled = True

            dgvSoundTable.Visible = True
            lblSoundTable.Visible = True

            If TXT_REMOTE_HOST_NAME <> "OFFLINE" Then
                cmdDisconnect.Enabled = True
            Else
                cmdConnect.Enabled = True
            End If

            lblConnectionTabelle.Visible = False
            lblPathSoundsFtOriginal.Visible = False
            lblPathSoundsFtReady.Visible = False
            dgvConnectionTable.Visible = False

            ToolStripStatusLabel1.Text = ""
            ToolStripStatusLabel1.ForeColor = Color.Black


            txtPathSoundsFtOriginal.Visible = False
            txtPathSoundsFtReady.Visible = False
            cmdSearchPathSoundsFtOriginal.Visible = False
            cmdSearchPathSoundsFtReady.Visible = False

            Application.DoEvents()

        End If


    End Sub
    ''' <summary>
    ''' On Error Resume Next lets a missing or unreadable devices file end the search quietly
    ''' instead of raising an error.
    ''' </summary>
    Private Sub cmdSearchNewDevice_Click(sender As System.Object, e As System.EventArgs) Handles cmdSearchNewDevice.Click

        On Error Resume Next

        ToolStripStatusLabel1.Text = ""
        ' Clearing the text lets LoadActiveDevices put the first reachable device into the box.
        cboDevices.Text = ""

        Application.DoEvents()

        LoadActiveDevices()

    End Sub
    Private Sub cmdSearchPathSoundsFtOriginal_Click(sender As System.Object, e As System.EventArgs) Handles cmdSearchPathSoundsFtOriginal.Click

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then

            ' The new folder takes effect at once and is saved on exit. Resetting BackColor
            ' removes the red mark that CheckPathValid sets when a folder is missing.
            APP_PATH_SOUNDS_TXT_FT_ORIGINAL = FolderBrowserDialog1.SelectedPath
            txtPathSoundsFtOriginal.Text = APP_PATH_SOUNDS_TXT_FT_ORIGINAL
            txtPathSoundsFtOriginal.BackColor = Color.Empty

            Application.DoEvents()

        End If

    End Sub
    Private Sub cmdSearchPathSoundsFtReady_Click(sender As System.Object, e As System.EventArgs) Handles cmdSearchPathSoundsFtReady.Click

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then

            APP_PATH_SOUNDS_TXT_READY = FolderBrowserDialog1.SelectedPath
            txtPathSoundsFtReady.Text = APP_PATH_SOUNDS_TXT_READY
            txtPathSoundsFtReady.BackColor = Color.Empty

            Application.DoEvents()

        End If

    End Sub
    ''' <summary>
    ''' Plays the selected slot's sound locally. It checks that both sound folders exist and
    ''' compacts the table before reading the current row.
    ''' </summary>
    Private Sub cmdPlaySoundOnPC_Click(sender As System.Object, e As System.EventArgs) Handles cmdPlaySoundOnPC.Click

        Dim SoundArchitecture As String
        Dim SoundFileName As String
        Dim SoundCommentary As String

        Dim TidyUpDone As Boolean

        ToolStripStatusLabel1.Text = ""


        Application.DoEvents()

        If CheckPathValid() = False Then
            Return
        End If

        ' TidyUpSoundTableReady returns False after each swap it makes. It is called until a pass
        ' finds nothing left to move.
        Do
            TidyUpDone = TidyUpSoundTableReady()
        Loop Until TidyUpDone = True


        ' Cells 0, 1 and 2 are the sound type, the slot ID (also the stock file name) and the
        ' assigned ready-folder name or "----".
        SoundArchitecture = dgvSoundTable.CurrentRow.Cells(0).Value
        SoundFileName = dgvSoundTable.CurrentRow.Cells(1).Value
        SoundCommentary = dgvSoundTable.CurrentRow.Cells(2).Value

        ' A stock-type row with no assignment plays its original file, named after its ID, from
        ' the original folder. Any row with an assigned name plays that name from the ready
        ' folder. A non-stock row without an assignment plays nothing.
        If SoundArchitecture = "fischertechnik" Then
            If SoundCommentary = "----" Then
                PlayWavSoundOnPC(APP_PATH_SOUNDS_TXT_FT_ORIGINAL & "\" & SoundFileName & ".wav")
            Else
                PlayWavSoundOnPC(APP_PATH_SOUNDS_TXT_READY & "\" & SoundCommentary & ".wav")
            End If
        Else
            If SoundCommentary <> "----" Then
                PlayWavSoundOnPC(APP_PATH_SOUNDS_TXT_READY & "\" & SoundCommentary & ".wav")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Asks the connected device to play the selected slot by number. Stock rows always play, other
    ''' rows only when a sound is assigned, and nothing is sent while offline.
    ''' </summary>
    Private Sub cmdPlaySoundOnTXT_Click(sender As System.Object, e As System.EventArgs) Handles cmdPlaySoundOnTXT.Click

        Dim SoundCommentary As String
        Dim SoundFileName As String
        Dim SoundArchitecture As String
        Dim SoundNo As Integer

        Dim TidyUpDone As Boolean

        ToolStripStatusLabel1.Text = ""

        Application.DoEvents()

        Do
            TidyUpDone = TidyUpSoundTableReady()
        Loop Until TidyUpDone = True

        SoundArchitecture = dgvSoundTable.CurrentRow.Cells(0).Value
        SoundFileName = dgvSoundTable.CurrentRow.Cells(1).Value
        SoundCommentary = dgvSoundTable.CurrentRow.Cells(2).Value

        ' The slot number is taken from the first two characters of the ID. An ID starting with
        ' "07" gives 7, and Val gives 0 if those characters are not digits.
        SoundNo = Val(Strings.Left(SoundFileName, 2))

        If TXT_REMOTE_HOST_NAME <> "OFFLINE" Then
            If SoundArchitecture = "fischertechnik" Then
                PlayWavSoundOnTxt(SoundNo)
            Else
                If SoundCommentary <> "----" Then
                    PlayWavSoundOnTxt(SoundNo)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Connects to the device typed or picked in cboDevices. Success sets the session state,
    ''' enables the device buttons and offers a backup of the device's sounds. Any runtime error
    ''' jumps to ErrorHandler, which reports the failure and restores the cursor.
    ''' </summary>
    Private Sub cmdConnect_Click(sender As System.Object, e As System.EventArgs) Handles cmdConnect.Click

        On Error GoTo ErrorHandler

        If CheckPathValid() = False Then
            Return
        End If

        ToolStripStatusLabel1.Text = LanguagePack.Item(30) & cboDevices.Text

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ' The ping timeout is 1 ms. A host that does not answer within it takes the else branch,
        ' and the connection state is left unchanged.
        If My.Computer.Network.Ping(cboDevices.Text, 1) = True Then

            TXT_REMOTE_IP = cboDevices.Text

            ' Loads TXT_REMOTE_USER_NAME and TXT_REMOTE_USER_PASSWORD from the connection table
            ' row whose IP matches. If no row matches, the previous values stay.
            GetConnectionData(TXT_REMOTE_IP)

            APP_FTROBOPY_EXIST = ftrobopyExist()

            ToolStripStatusLabel4.Visible = True

            Dim ReturnText As String

            If APP_FTROBOPY_EXIST = True Then
                ReturnText = ConnectTXT(1, TXT_REMOTE_IP, TXT_REMOTE_USER_NAME, TXT_REMOTE_USER_PASSWORD)
                TXT_REMOTE_HOST_NAME = RemoteHostname(1)
                cmdPlaySoundOnTXT.Enabled = True
            Else
                ' Without the remote script, the host name becomes a message text instead of
                ' "OFFLINE". The rest of the form therefore still treats the device as connected
                ' for file operations, while playback on the device stays disabled.
                TXT_REMOTE_HOST_NAME = LanguagePack.Item(66)
                cmdPlaySoundOnTXT.Enabled = False
            End If

            ToolStripStatusLabel1.Text = LanguagePack.Item(31) & TXT_REMOTE_IP & " (" & TXT_REMOTE_HOST_NAME & ")"

            ToolStripStatusLabel2.Text = LanguagePack.Item(32)

            cmdConnect.Enabled = False
            cboDevices.Enabled = False
            cmdDisconnect.Enabled = True
            cmdSoundTableFillFromActiveTXT.Enabled = True

            ' The update button is enabled only if at least one row already carries the changed
            ' flag, for example after editing while offline.
            Dim s As DataGridViewRow
            For Each s In dgvSoundTable.Rows
                If dgvSoundTable.Rows(s.Index).Cells(3).Value = True Then
                    cmdUpdateTXT.Enabled = True
                End If
            Next

        Else

            ToolStripStatusLabel1.Text = cboDevices.Text & " " & LanguagePack.Item(34)

            Beep()

        End If

        Me.Cursor = Cursors.Default

        ' The backup runs only when a connection state is set. A failed ping from the offline
        ' state leaves "OFFLINE" in place, so no backup is offered.
        If TXT_REMOTE_HOST_NAME <> "OFFLINE" Then
            SoundFileBackUp()
        End If

        Return

ErrorHandler:

        ' The error message is built from two language items placed around the device name.
        ToolStripStatusLabel1.Text = LanguagePack.Item(35) & cboDevices.Text & LanguagePack.Item(36)

        Me.Cursor = Cursors.Default

        Beep()

    End Sub
    ''' <summary>
    ''' Returns the form to the offline state. On Error Resume Next keeps a failing close from
    ''' leaving the buttons half switched.
    ''' </summary>
    Private Sub cmdDisconnect_Click(sender As System.Object, e As System.EventArgs) Handles cmdDisconnect.Click

        On Error Resume Next

        Dim ReturnText As String

        If TXT_REMOTE_HOST_NAME <> "OFFLINE" Then

            ' CloseTXT is called only when the remote script was found, which is the same
            ' condition under which cmdConnect_Click opened the session with ConnectTXT.
            If APP_FTROBOPY_EXIST = True Then
                ReturnText = CloseTXT(1)
            End If

            ToolStripStatusLabel4.Visible = False

            ToolStripStatusLabel1.Text = LanguagePack.Item(37)
            TXT_REMOTE_HOST_NAME = "OFFLINE"
            cmdConnect.Enabled = True
            cboDevices.Enabled = True
            cmdDisconnect.Enabled = False

            cmdPlaySoundOnTXT.Enabled = False
            cmdSoundTableFillFromActiveTXT.Enabled = False
            cmdUpdateTXT.Enabled = False
            ToolStripStatusLabel2.Text = LanguagePack.Item(33)

            ' Cleared so that the next connect checks again for the script and LanguageRefesh does
            ' not show a stale state.
            APP_FTROBOPY_EXIST = False
            ToolStripStatusLabel4.Text = ""

        End If

    End Sub
    ''' <summary>
    ''' After confirmation, rebuilds the sound table from the standard definition file with every
    ''' slot empty and flagged changed.
    ''' </summary>
    Private Sub cmdSoundTableResetToStandard_Click(sender As System.Object, e As System.EventArgs) Handles cmdSoundTableResetToStandard.Click

        Dim MsgBoxText As String
        Dim resultMsgBox As Integer

        MsgBoxText = LanguagePack.Item(45)
        MsgBoxText = MsgBoxText & vbNewLine & vbNewLine
        MsgBoxText = MsgBoxText & LanguagePack.Item(65)

        ' MsgBox returns a MsgBoxResult, and only OK goes on; Cancel leaves the table untouched.
        resultMsgBox = MsgBox(MsgBoxText, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, LanguagePack.Item(44))

        If resultMsgBox = MsgBoxResult.Ok Then

            APP_LAST_SOURCE_SOUND_TABLE_HOST_NAME = "STANDARD"
            APP_LAST_SOURCE_SOUND_TABLE_IP = "STANDARD"

            ' LanguageRefesh rebuilds lblSoundTable's text with the standard-table suffix, because
            ' both source values are now "STANDARD".
            LanguageRefesh()

            ' Existing rows are removed first because LoadStandardSoundDef appends rows. Without
            ' the clear, every slot would appear twice.
            dgvSoundTable.Rows.Clear()

            LoadStandardSoundDef()

            FillSoundTableComboBoxes()

            Dim s As DataGridViewRow
            ' Every row is flagged changed, so the next update deletes and rewrites every slot on
            ' the device.
            For Each s In dgvSoundTable.Rows
                dgvSoundTable.Rows(s.Index).Cells(2).Value = "----"
                dgvSoundTable.Rows(s.Index).Cells(3).Value = True
            Next

            If TXT_REMOTE_HOST_NAME <> "OFFLINE" Then
                cmdUpdateTXT.Enabled = True
            End If

        End If


    End Sub
    ''' <summary>
    ''' Rebuilds the sound table from the file names found on the connected device. Each remote file
    ''' is matched to a slot by its leading ID characters, and the rest of its name becomes the
    ''' assigned sound.
    ''' </summary>
    Private Sub cmdSoundTableFillFromActiveTXT_Click(sender As System.Object, e As System.EventArgs) Handles cmdSoundTableFillFromActiveTXT.Click

        Dim resultMsgBox As Object
        Dim MsgBoxText As String
        Dim FileNamesReturn As String
        Dim SoundIdLeftFileComparison As String
        Dim SoundIdLeftCellComparison As String
        Dim SoundID As String
        Dim SoundName As String


        ' 45 Data in the SoundTable will be replaced by the sent ones
        ' 44 Copy request

        If TXT_REMOTE_HOST_NAME <> "OFFLINE" Then
            MsgBoxText = LanguagePack.Item(45)
            resultMsgBox = MsgBox(MsgBoxText, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, LanguagePack.Item(44))
            If resultMsgBox = MsgBoxResult.Ok Then

                ' Recording the host and IP as the table source makes LanguageRefesh append them
                ' to the sound table label.
                APP_LAST_SOURCE_SOUND_TABLE_HOST_NAME = TXT_REMOTE_HOST_NAME
                APP_LAST_SOURCE_SOUND_TABLE_IP = TXT_REMOTE_IP

                LanguageRefesh()

                dgvSoundTable.Rows.Clear()

                LoadStandardSoundDef()

                FillSoundTableComboBoxes()

                Dim s As DataGridViewRow
                For Each s In dgvSoundTable.Rows
                    dgvSoundTable.Rows(s.Index).Cells(2).Value = "----"
                Next

                ' getFileNamesResult(0) holds the number of names as text, and the names follow
                ' from index 1.
                FileNamesReturn = ftRoboRemote.getFileNames(TXT_REMOTE_IP, TXT_PATH_SOUNDS, "ROBOPro", "ROBOPro")

                Dim j As Double
                ' Every remote file is compared with every row, so the cost grows with files times
                ' rows.
                For j = 1 To Val(ftRoboRemote.getFileNamesResult(0))

                    Dim i As DataGridViewRow
                    For Each i In dgvSoundTable.Rows

                        ' Only the first TXT_SOUND_FILE_ID_PREFIX_DIGITS characters are compared.
                        ' With 2 digits, a remote file "07abc.wav" matches the row whose ID is
                        ' "07xyz".
                        SoundIdLeftFileComparison = Strings.Left(ftRoboRemote.getFileNamesResult(j), TXT_SOUND_FILE_ID_PREFIX_DIGITS)
                        SoundIdLeftCellComparison = Strings.Left(dgvSoundTable.Rows(i.Index).Cells(1).Value, TXT_SOUND_FILE_ID_PREFIX_DIGITS)

                        If SoundIdLeftFileComparison = SoundIdLeftCellComparison Then

                            SoundID = ftRoboRemote.getFileNamesResult(j)
                            ' The last four characters (".wav") are dropped, then the ID digits.
                            ' Tracing the example above gives SoundID "07abc" and SoundName "abc".
                            SoundID = Strings.Left(SoundID, Len(SoundID) - 4)
                            SoundName = Strings.Right(SoundID, Len(SoundID) - TXT_SOUND_FILE_ID_PREFIX_DIGITS)

                            If "fischertechnik" = dgvSoundTable.Rows(i.Index).Cells(0).Value Then
                                ' A stock row is marked only when the device holds something other
                                ' than its own stock file. In the example "07xyz.wav" differs from
                                ' "07abc.wav", so the row gets "abc" and is flagged changed.
                                If (dgvSoundTable.Rows(i.Index).Cells(1).Value & ".wav") <> ftRoboRemote.getFileNamesResult(j) Then
                                    dgvSoundTable.Rows(i.Index).Cells(3).Value = True
                                    dgvSoundTable.Rows(i.Index).Cells(2).Value = SoundName
                                End If
                            Else
                                dgvSoundTable.Rows(i.Index).Cells(3).Value = True
                                dgvSoundTable.Rows(i.Index).Cells(2).Value = SoundName
                            End If

                        End If

                    Next


                Next

            End If
        End If


    End Sub
    ''' <summary>
    ''' Writes every flagged slot to the device. It compacts the table, locks the controls, deletes
    ''' and re-uploads each changed slot, then restores the controls' previous enabled states.
    ''' </summary>
    Private Sub cmdUpdateTXT_Click(sender As System.Object, e As System.EventArgs) Handles cmdUpdateTXT.Click

        Dim ReturnText As String
        Dim SoundSource As String
        Dim SoundTarget As String
        Dim SavedcmdCopyright As Object
        Dim SavedcmdConnect As Object
        Dim SavedcmdDisconnect As Object
        Dim SavedcmdEndProgram As Object
        Dim SavedcmdHelp As Object
        Dim SavedcmdImportSoundFile As Object
        Dim SavedcmdParameter As Object
        Dim SavedcmdPlaySoundOnPC As Object
        Dim SavedcmdPlaySoundOnTXT As Object
        Dim SavedcmdSearchNewDevice As Object
        Dim SavedcmdSoundTableFillFromActiveTXT As Object
        Dim SavedcmdSoundTableResetToStandard As Object
        Dim SavedcmdUpdateTXT As Object
        Dim SavedcboLanguages As Object
        Dim SavedcboDevices As Object
        Dim TidyUpDone As Boolean


        ToolStripStatusLabel1.Text = LanguagePack.Item(63)

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ' saving disable status of all controls and to disable them now

        Do
            ' Compacting first moves assignments to the lowest free non-stock IDs, so the IDs used
            ' for the remote file names below are final.
            TidyUpDone = TidyUpSoundTableReady()
        Loop Until TidyUpDone = True

        ' The enabled state of 15 controls is saved and all of them are disabled. The DoEvents
        ' calls inside the loop could otherwise let a second click start another action during the
        ' upload.
        SavedcmdCopyright = cmdCopyright.Enabled
        SavedcmdConnect = cmdConnect.Enabled
        SavedcmdDisconnect = cmdDisconnect.Enabled()
        SavedcmdEndProgram = cmdEndProgram.Enabled()
        SavedcmdHelp = cmdHelp.Enabled()
        SavedcmdImportSoundFile = cmdImportSoundFile.Enabled
        SavedcmdParameter = cmdParameter.Enabled
        SavedcmdPlaySoundOnPC = cmdPlaySoundOnPC.Enabled
        SavedcmdPlaySoundOnTXT = cmdPlaySoundOnTXT.Enabled
        SavedcmdSearchNewDevice = cmdSearchNewDevice.Enabled
        SavedcmdSoundTableFillFromActiveTXT = cmdSoundTableFillFromActiveTXT.Enabled
        SavedcmdSoundTableResetToStandard = cmdSoundTableResetToStandard.Enabled
        SavedcmdUpdateTXT = cmdUpdateTXT.Enabled
        SavedcboLanguages = cboLanguages.Enabled
        SavedcboDevices = cboDevices.Enabled

        cmdCopyright.Enabled = False
        cmdConnect.Enabled = False
        cmdDisconnect.Enabled = False
        cmdEndProgram.Enabled = False
        cmdHelp.Enabled = False
        cmdImportSoundFile.Enabled = False
        cmdParameter.Enabled = False
        cmdPlaySoundOnPC.Enabled = False
        cmdPlaySoundOnTXT.Enabled = False
        cmdSearchNewDevice.Enabled = False
        cmdSoundTableFillFromActiveTXT.Enabled = False
        cmdSoundTableResetToStandard.Enabled = False
        cmdUpdateTXT.Enabled = False
        cboLanguages.Enabled = False
        cboDevices.Enabled = False


        Dim Highlight As DataGridViewRow
        For Each Highlight In dgvSoundTable.Rows

            If dgvSoundTable.Rows(Highlight.Index).Cells(3).Value = True Then

                ' Every file of the slot is deleted first by a wildcard on its ID digits. With 2
                ' digits and ID "07xyz" the pattern is TXT_PATH_SOUNDS & "/07*.wav", which removes
                ' both stock and custom files of slot 7.
                ReturnText = TXT_PATH_SOUNDS & "/"
                ReturnText = ReturnText & Strings.Left(dgvSoundTable.Rows(Highlight.Index).Cells(1).Value, TXT_SOUND_FILE_ID_PREFIX_DIGITS)
                ReturnText = ReturnText & "*.wav"
                ReturnText = deleteFile(TXT_REMOTE_IP, ReturnText, TXT_REMOTE_USER_NAME, TXT_REMOTE_USER_PASSWORD)

                Application.DoEvents()
                ' Waits half a second after the delete before the upload to the same slot starts.
                Thread.Sleep(500)

                ' There are four cases. A stock row without assignment gets its original file back
                ' under its ID name. Any assigned row gets ready\name.wav uploaded as ID digits
                ' plus the name. A non-stock row without assignment is only unflagged, so its slot
                ' stays empty after the delete.
                If "fischertechnik" = dgvSoundTable.Rows(Highlight.Index).Cells(0).Value Then
                    If "----" = dgvSoundTable.Rows(Highlight.Index).Cells(2).Value Then
                        SoundSource = APP_PATH_SOUNDS_TXT_FT_ORIGINAL & "\" & dgvSoundTable.Rows(Highlight.Index).Cells(1).Value & ".wav"
                        SoundTarget = TXT_PATH_SOUNDS & "/" & dgvSoundTable.Rows(Highlight.Index).Cells(1).Value & ".wav"
                        ToolStripStatusLabel1.Text = LanguagePack.Item(63) & " " & SoundTarget
                        Application.DoEvents()
                        ReturnText = transferFile(1, TXT_REMOTE_IP, SoundSource, SoundTarget, TXT_REMOTE_USER_NAME, TXT_REMOTE_USER_PASSWORD, 2)
                        dgvSoundTable.Rows(Highlight.Index).Cells(3).Value = False
                    Else
                        SoundSource = APP_PATH_SOUNDS_TXT_READY & "\"
                        SoundSource = SoundSource & dgvSoundTable.Rows(Highlight.Index).Cells(2).Value & ".wav"
                        SoundTarget = TXT_PATH_SOUNDS & "/"
                        SoundTarget = SoundTarget & Strings.Left(dgvSoundTable.Rows(Highlight.Index).Cells(1).Value, TXT_SOUND_FILE_ID_PREFIX_DIGITS)
                        ' Example: ID "07xyz" with name "abc" uploads ready\abc.wav to
                        ' TXT_PATH_SOUNDS/07abc.wav. That is the same name shape
                        ' cmdSoundTableFillFromActiveTXT parses back.
                        SoundTarget = SoundTarget & dgvSoundTable.Rows(Highlight.Index).Cells(2).Value & ".wav"
                        ToolStripStatusLabel1.Text = LanguagePack.Item(63) & " " & SoundTarget
                        Application.DoEvents()
                        ReturnText = transferFile(1, TXT_REMOTE_IP, SoundSource, SoundTarget, TXT_REMOTE_USER_NAME, TXT_REMOTE_USER_PASSWORD, 2)
                        dgvSoundTable.Rows(Highlight.Index).Cells(3).Value = False
                    End If
                Else
                    If "----" = dgvSoundTable.Rows(Highlight.Index).Cells(2).Value Then
                        dgvSoundTable.Rows(Highlight.Index).Cells(3).Value = False
                        ToolStripStatusLabel1.Text = LanguagePack.Item(63) & " " & dgvSoundTable.Rows(Highlight.Index).Cells(1).Value
                        Application.DoEvents()
                    Else
                        SoundSource = APP_PATH_SOUNDS_TXT_READY & "\"
                        SoundSource = SoundSource & dgvSoundTable.Rows(Highlight.Index).Cells(2).Value & ".wav"
                        SoundTarget = TXT_PATH_SOUNDS & "/"
                        SoundTarget = SoundTarget & Strings.Left(dgvSoundTable.Rows(Highlight.Index).Cells(1).Value, TXT_SOUND_FILE_ID_PREFIX_DIGITS)
                        SoundTarget = SoundTarget & dgvSoundTable.Rows(Highlight.Index).Cells(2).Value & ".wav"
                        ToolStripStatusLabel1.Text = LanguagePack.Item(63) & " " & SoundTarget
                        Application.DoEvents()
                        ReturnText = transferFile(1, TXT_REMOTE_IP, SoundSource, SoundTarget, TXT_REMOTE_USER_NAME, TXT_REMOTE_USER_PASSWORD, 2)
                        dgvSoundTable.Rows(Highlight.Index).Cells(3).Value = False
                    End If
                End If

            End If


        Next

        ' restoring disbale status of controls
        cmdCopyright.Enabled = SavedcmdCopyright
        cmdConnect.Enabled = SavedcmdConnect
        cmdDisconnect.Enabled = SavedcmdDisconnect
        cmdEndProgram.Enabled = SavedcmdEndProgram
        cmdHelp.Enabled = SavedcmdHelp
        cmdParameter.Enabled = SavedcmdParameter
        cmdSearchNewDevice.Enabled = SavedcmdSearchNewDevice
        cmdImportSoundFile.Enabled = SavedcmdImportSoundFile
        cmdPlaySoundOnPC.Enabled = SavedcmdPlaySoundOnPC
        cmdPlaySoundOnTXT.Enabled = SavedcmdPlaySoundOnTXT
        cmdSoundTableFillFromActiveTXT.Enabled = SavedcmdSoundTableFillFromActiveTXT
        cmdSoundTableResetToStandard.Enabled = SavedcmdSoundTableResetToStandard
        cmdUpdateTXT.Enabled = SavedcmdUpdateTXT
        cboLanguages.Enabled = SavedcboLanguages
        cboDevices.Enabled = SavedcboDevices

        ToolStripStatusLabel1.Text = LanguagePack.Item(64)

        Me.Cursor = Cursors.Default

        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Any finished edit in the grid flags the current row for the next update. The update button
    ''' is enabled only while a device state is set.
    ''' </summary>
    Private Sub dgvSoundTable_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSoundTable.CellEndEdit


        dgvSoundTable.Rows(dgvSoundTable.CurrentCell.RowIndex).Cells(3).Value = True ' any change kind of sets this flag to True to trigger an update

        If TXT_REMOTE_HOST_NAME <> "OFFLINE" Then
            cmdUpdateTXT.Enabled = True
        End If

    End Sub
#End Region

#Region "Table Refresh"
    ''' <summary>
    ''' Every row gets the same item list: "----" followed by each file name, without extension,
    ''' from the ready folder.
    ''' </summary>
    Private Sub FillSoundTableComboBoxes()
        '-----------------------------------------------------------------'
        ' Refill the Sound Table combo boxes with the sounds names save   '
        '-----------------------------------------------------------------'

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Try

            ' clear all comboboxes

            Dim CellSet As DataGridViewComboBoxCell
            Dim RowSet As DataGridViewRow
            Dim RowFill As DataGridViewRow

            ' The items are cleared first because this method runs again after each import and
            ' backup; without it, names would be added again on every call.
            For Each RowSet In dgvSoundTable.Rows

                CellSet = dgvSoundTable.Rows(RowSet.Index).Cells(2)
                CellSet.Items.Clear()

            Next

            ' add ' ----' entry for all rows

            For Each RowFill In dgvSoundTable.Rows

                CellSet = dgvSoundTable.Rows(RowFill.Index).Cells(2)
                ' "----" must be in every combo's items, since the form sets the assigned-name
                ' cells to it as the empty marker.
                CellSet.Items.Add("----")

            Next

            ' add file names for all rows

            Dim SoundName As String
            Dim FileGen As String

            ' Every file in the ready folder is listed, whatever its extension. A file "abc.wav"
            ' adds "abc" to every row.
            For Each FileGen In My.Computer.FileSystem.GetFiles(APP_PATH_SOUNDS_TXT_READY)

                SoundName = System.IO.Path.GetFileNameWithoutExtension(FileGen)

                For Each RowGen As DataGridViewRow In dgvSoundTable.Rows

                    CellSet = dgvSoundTable.Rows(RowGen.Index).Cells(2)
                    CellSet.Items.Add(SoundName)

                Next RowGen

            Next

        Catch ex As Exception
            ' A failure, such as a missing ready folder, leaves the rows with whatever items were
            ' added so far. The cursor is reset here and again after the Try block.
            Me.Cursor = Cursors.Default
        End Try

        Me.Cursor = Cursors.Default

    End Sub
#End Region

#Region "Form Display Setup"
    Private Sub SetupHelpCopyrightOn()

        cmdSearchNewDevice.Enabled = False
        cmdImportSoundFile.Enabled = False
        cmdDisconnect.Enabled = False
        cmdConnect.Enabled = False

        cmdPlaySoundOnTXT.Visible = False
        cmdPlaySoundOnPC.Visible = False

        cmdSoundTableFillFromActiveTXT.Visible = False
        cmdSoundTableResetToStandard.Visible = False
        cmdUpdateTXT.Visible = False
        cboDevices.Enabled = False
        cboLanguages.Enabled = False
        lblLanguage.Enabled = False
        lblFindNewDevice.Enabled = False
        cmdParameter.Enabled = False

        dgvSoundTable.Visible = False
        lblSoundTable.Visible = False

    End Sub
    ''' <summary>
    ''' Undoes SetupHelpCopyrightOn. Import comes back only when lame.exe exists, and only the
    ''' connect or disconnect button matching TXT_REMOTE_HOST_NAME is re-enabled.
    ''' </summary>
    Private Sub SetupHelpCopyrightOff()

        cmdSearchNewDevice.Enabled = True
        If APP_LAME_EXIST = True Then
            cmdImportSoundFile.Enabled = True
        End If

        cmdPlaySoundOnTXT.Visible = True
        cmdPlaySoundOnPC.Visible = True


        cmdSoundTableFillFromActiveTXT.Visible = True
        cmdSoundTableResetToStandard.Visible = True
        cmdUpdateTXT.Visible = True
        cboDevices.Enabled = True
        cboLanguages.Enabled = True
        lblLanguage.Enabled = True
        lblFindNewDevice.Enabled = True
        cmdParameter.Enabled = True

        dgvSoundTable.Visible = True
        lblSoundTable.Visible = True

        If TXT_REMOTE_HOST_NAME <> "OFFLINE" Then
            cmdDisconnect.Enabled = True
        Else
            cmdConnect.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Positions every control from the current form size. The sound table, the parameter panel and
    ''' the rich text box all share the area to the right of cboLanguages; visibility elsewhere
    ''' decides which one shows.
    ''' </summary>
    Private Sub ControlPositionsSetup()

            ' minimun window size setup
            If Me.Width < 500 Then
                Me.Width = 500
            End If
            If Me.Height < 300 Then
                Me.Height = 300
            End If

            ' Everything on the right starts 20 px past cboLanguages and stops 20 px before the
            ' right edge.
            lblSoundTable.Top = lblLanguage.Top
            lblSoundTable.Left = cboLanguages.Left + cboLanguages.Width + 20

            dgvSoundTable.Left = lblSoundTable.Left
            dgvSoundTable.Width = Me.Width - dgvSoundTable.Left - 20

            dgvSoundTable.Top = lblSoundTable.Top + 16

            ' display setup in convenient way
            cmdPlaySoundOnPC.Left = lblSoundTable.Left
            ' The five table buttons sit in one row 60 px above the bottom edge, and the table
            ' fills the space between its label and that row.
            cmdPlaySoundOnPC.Top = Me.Height - cmdPlaySoundOnPC.Height - 60
            cmdPlaySoundOnTXT.Top = cmdPlaySoundOnPC.Top
            cmdSoundTableFillFromActiveTXT.Top = cmdPlaySoundOnPC.Top
            cmdSoundTableResetToStandard.Top = cmdPlaySoundOnPC.Top
            cmdUpdateTXT.Top = cmdPlaySoundOnPC.Top

            '----------------------------------------------------
            dgvSoundTable.Height = cmdPlaySoundOnPC.Top - dgvSoundTable.Top - 20

            ' Four 10 px gaps are subtracted before dividing by five so the row of buttons matches
            ' the table width. For a table 760 px wide, each button is (760-40)/5 = 144 px, and
            ' 5*144 + 4*10 = 760.
            cmdPlaySoundOnPC.Width = (dgvSoundTable.Width - 40) / 5
            cmdPlaySoundOnTXT.Width = cmdPlaySoundOnPC.Width
            cmdSoundTableFillFromActiveTXT.Width = cmdPlaySoundOnPC.Width
            cmdSoundTableResetToStandard.Width = cmdPlaySoundOnPC.Width
            cmdUpdateTXT.Width = cmdPlaySoundOnPC.Width

            '----------------------------------------------------' 
            cmdPlaySoundOnTXT.Left = cmdPlaySoundOnPC.Left + cmdPlaySoundOnPC.Width + 10
            cmdSoundTableFillFromActiveTXT.Left = cmdPlaySoundOnTXT.Left + cmdPlaySoundOnTXT.Width + 10
            cmdSoundTableResetToStandard.Left = cmdSoundTableFillFromActiveTXT.Left + cmdSoundTableFillFromActiveTXT.Width + 10
            cmdUpdateTXT.Left = cmdSoundTableResetToStandard.Left + cmdSoundTableResetToStandard.Width + 10

            '----------------------------------------------------

            lblPathSoundsFtOriginal.Left = cboLanguages.Left + cboLanguages.Width + 20
            lblPathSoundsFtOriginal.Top = lblLanguage.Top
            txtPathSoundsFtOriginal.Top = lblPathSoundsFtOriginal.Top + 16
            txtPathSoundsFtOriginal.Left = lblPathSoundsFtOriginal.Left

            lblPathSoundsFtReady.Left = lblPathSoundsFtOriginal.Left
            lblPathSoundsFtReady.Top = txtPathSoundsFtOriginal.Top + 36
            txtPathSoundsFtReady.Left = lblPathSoundsFtOriginal.Left
            txtPathSoundsFtReady.Top = lblPathSoundsFtReady.Top + 16
            cmdSearchPathSoundsFtOriginal.Top = txtPathSoundsFtOriginal.Top
            cmdSearchPathSoundsFtReady.Top = txtPathSoundsFtReady.Top

            ' The folder buttons are right-aligned 20 px from the edge, and each path text box
            ' stretches up to 20 px before its button.
            cmdSearchPathSoundsFtOriginal.Left = Me.Width - cmdSearchPathSoundsFtOriginal.Width - 20
            cmdSearchPathSoundsFtReady.Left = Me.Width - cmdSearchPathSoundsFtReady.Width - 20

            txtPathSoundsFtOriginal.Width = cmdSearchPathSoundsFtOriginal.Left - txtPathSoundsFtOriginal.Left - 20
            txtPathSoundsFtReady.Width = cmdSearchPathSoundsFtReady.Left - txtPathSoundsFtReady.Left - 20


            lblConnectionTabelle.Left = lblPathSoundsFtOriginal.Left
            lblConnectionTabelle.Top = txtPathSoundsFtReady.Top + 36
            dgvConnectionTable.Left = lblPathSoundsFtOriginal.Left
            dgvConnectionTable.Top = lblConnectionTabelle.Top + 16

            ' The connection table fills the rest of the panel down to 60 px above the bottom
            ' edge.
            dgvConnectionTable.Width = Me.Width - dgvConnectionTable.Left - 20
            dgvConnectionTable.Height = Me.Height - dgvConnectionTable.Top - 60

            ' The rich text box covers the same region as the sound table and the parameter panel,
            ' from the language label's top down to 60 px above the bottom.
            rtfBoxCopyrightHelp.Left = lblPathSoundsFtOriginal.Left
            rtfBoxCopyrightHelp.Width = Me.Width - rtfBoxCopyrightHelp.Left - 20
            rtfBoxCopyrightHelp.Top = lblLanguage.Top
            rtfBoxCopyrightHelp.Height = Me.Height - rtfBoxCopyrightHelp.Top - 60

    End Sub
    ''' <summary>
    ''' Applies the loaded language to every caption and column header by fixed LanguagePack
    ''' indices, then chooses the status texts from the connection, LAME and script flags. It must
    ''' be called again whenever the language or the table source changes.
    ''' </summary>
    Private Sub LanguageRefesh()

        cmdEndProgram.Text = LanguagePack.Item(5)
        cmdSearchNewDevice.Text = LanguagePack.Item(2)
        cmdImportSoundFile.Text = LanguagePack.Item(6)
        cmdCopyright.Text = LanguagePack.Item(7)
        cmdHelp.Text = LanguagePack.Item(8)
        cmdParameter.Text = LanguagePack.Item(9)
        cmdSearchPathSoundsFtOriginal.Text = LanguagePack.Item(16)
        cmdSearchPathSoundsFtReady.Text = LanguagePack.Item(16)
        cmdPlaySoundOnPC.Text = LanguagePack.Item(29)
        cmdConnect.Text = LanguagePack.Item(38)
        cmdDisconnect.Text = LanguagePack.Item(39)
        cmdPlaySoundOnTXT.Text = LanguagePack.Item(40)
        cmdPlaySoundOnPC.Text = LanguagePack.Item(41)
        cmdSoundTableFillFromActiveTXT.Text = LanguagePack.Item(61)
        cmdSoundTableResetToStandard.Text = LanguagePack.Item(62)
        cmdUpdateTXT.Text = LanguagePack.Item(63)

        lblLanguage.Text = LanguagePack.Item(4)
        lblFindNewDevice.Text = LanguagePack.Item(3)
        lblConnectionTabelle.Text = LanguagePack.Item(21)
        lblPathSoundsFtOriginal.Text = LanguagePack.Item(10)
        lblPathSoundsFtReady.Text = LanguagePack.Item(11)
        lblSoundTable.Text = LanguagePack.Item(15)


        dgvConnectionTable.Columns.Item("ColumnIP").HeaderText = LanguagePack.Item(22)
        dgvConnectionTable.Columns.Item("ColumnUser").HeaderText = LanguagePack.Item(23)
        dgvConnectionTable.Columns.Item("ColumnPassword").HeaderText = LanguagePack.Item(24)

        dgvSoundTable.Columns.Item("ColumnType").HeaderText = LanguagePack.Item(20)
        dgvSoundTable.Columns.Item("ColumnId").HeaderText = LanguagePack.Item(26)
        dgvSoundTable.Columns.Item("ColumnNewDef").HeaderText = LanguagePack.Item(27)
        dgvSoundTable.Columns.Item("ColumnChanged").HeaderText = LanguagePack.Item(28)


        ' Status label 2 shows the online or offline text, matching what cmdConnect_Click and
        ' cmdDisconnect_Click set.
        If TXT_REMOTE_HOST_NAME = "OFFLINE" Then
            ToolStripStatusLabel2.Text = LanguagePack.Item(33)
        Else
            ToolStripStatusLabel2.Text = LanguagePack.Item(32)
        End If

        If APP_LAME_EXIST = True Then
            ToolStripStatusLabel3.Text = ""
        Else
            ToolStripStatusLabel3.Text = LanguagePack.Item(67)
        End If

        If APP_FTROBOPY_EXIST = True Then
            ToolStripStatusLabel4.Text = ""
        Else
            ToolStripStatusLabel4.Text = LanguagePack.Item(68)
        End If


        ' The source suffix is appended to the label text set a few lines above. Calling this
        ' method again rebuilds it from item 15, so suffixes do not pile up.
        If (APP_LAST_SOURCE_SOUND_TABLE_HOST_NAME = "STANDARD") And (APP_LAST_SOURCE_SOUND_TABLE_IP = "STANDARD") Then
            ' we have the original table
            lblSoundTable.Text = lblSoundTable.Text & LanguagePack.Item(42)
        Else
            ' we have a table copy, the create table field must be extended by table originalm host and IP
            lblSoundTable.Text = lblSoundTable.Text & LanguagePack.Item(43) & " '" & APP_LAST_SOURCE_SOUND_TABLE_HOST_NAME & "', '" & APP_LAST_SOURCE_SOUND_TABLE_IP & "')"
        End If

    End Sub

#End Region

#Region "Audio Support"
    ''' <summary>
    ''' The conversion runs in three stages. lame decodes the source into tmp1.wav in the target
    ''' folder, NAudio resamples that into tmp2.wav, and the header of tmp2.wav is shortened into
    ''' the final file, named TXT_SOUND_FILE_PREFIX plus APP_SOUND_FILE_NAME_NEW plus ".wav". The
    ''' progress bar goes 25, 50, 75, 100 across these stages.
    ''' </summary>
    Private Sub ConvertToWavTXT(SourcePath As String, TargetPath As String, SoundFileName As String)
        '-----------------------------------------------------------------
        ' Converts th Sound to a specific format, 
        ' usually one that can be played with TXT and dropped in the background directory
        ' SouchPath = where the sound file is comming from
        ' TargetPath = where the converted sound can be dropped in
        '-----------------------------------------------------------------

        On Error GoTo ErrorHandler

        Me.Cursor = Cursors.WaitCursor

        Dim FileSourceLame As String
        Dim FileSourceNAudio As String
        Dim FileTarget As String

        Dim BytePosition As UInt64
        Dim LastByte As UInt64
        Dim ByteReadIn As Byte
        Dim Chunk1 As String
        Dim ChunkSize As Integer
        Dim WaveType As String
        Dim Chunk2 As String
        Dim Chunk2Size As Integer
        Dim WaveFormat_ As Integer
        Dim Channels As Integer
        Dim SampleRate As Integer
        Dim ByteRate As Integer
        Dim BlockAlign As Integer
        Dim BitsPerSample As Integer
        Dim ChunkSizeShortened As Integer


        ' Process gibt den externen Programmaufruf frei'
        Dim Track As Process = New Process
        ' The buffer has indices 0 to 500000, so the resampled file must fit in 500001 bytes. A
        ' larger file raises an error, which sends control to ErrorHandler.
        Dim s1Byte(500000) As Byte
        Track.StartInfo.FileName = "lame.exe"
        ' Both paths are wrapped in quotes so that folders or file names containing spaces reach
        ' lame as single arguments.
        Track.StartInfo.Arguments = " --decode -F """ & SourcePath & "\" & SoundFileName & """ """ & TargetPath & "\tmp1.wav" & """"
        Track.StartInfo.CreateNoWindow = True
        Track.StartInfo.UseShellExecute = False
        Track.StartInfo.RedirectStandardOutput = False
        Track.StartInfo.RedirectStandardError = False

        FileSourceLame = SourcePath & "\" & SoundFileName
        FileTarget = TargetPath & "\tmp1.wav"

        ToolStripStatusLabel1.Text = LanguagePack.Item(12) & " " & SoundFileName

        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Maximum = 100
        ToolStripProgressBar1.Value = 0
        Application.DoEvents()

        ' WaitForExit blocks the UI thread until lame has finished, so tmp1.wav is complete before
        ' NAudio opens it.
        Track.Start()
        Track.WaitForExit()
        Track.Dispose()
        Track.Close()
        Track = Nothing

        ToolStripProgressBar1.Value = 25
        Application.DoEvents()

        FileSourceNAudio = TargetPath & "\tmp1.wav"
        FileTarget = TargetPath & "\tmp2.wav"

        ' The target format is 22050 Hz, 8 bits per sample, mono.
        Dim ChangeFormat As New NAudio.Wave.WaveFormat(22050, 8, 1)
        Dim reader As NAudio.Wave.WaveStream = New NAudio.Wave.WaveFileReader(FileSourceNAudio)
        Dim convertStream As New NAudio.Wave.WaveFormatConversionStream(ChangeFormat, reader)
        NAudio.Wave.WaveFileWriter.CreateWaveFile(FileTarget, convertStream)
        convertStream.Dispose()
        reader.Close()

        ToolStripProgressBar1.Value = 50
        Application.DoEvents()

        FileSourceNAudio = TargetPath & "\tmp2.wav"
        FileTarget = TargetPath & "\" & TXT_SOUND_FILE_PREFIX & APP_SOUND_FILE_NAME_NEW & ".wav"

        BytePosition = 0

        ' The whole file is copied byte by byte into s1Byte, with a DoEvents call per byte to keep
        ' the window responsive.
        For Each ByteReadIn In My.Computer.FileSystem.ReadAllBytes(FileSourceNAudio)
            s1Byte(BytePosition) = ByteReadIn
            BytePosition = BytePosition + 1
            Application.DoEvents()
        Next

        LastByte = BytePosition - 1

        Chunk1 = Chr(s1Byte(0)) & Chr(s1Byte(1)) & Chr(s1Byte(2)) & Chr(s1Byte(3))
        ' WAV header fields are little-endian. Bytes 112, 17, 1, 0 at positions 4 to 7 give 112 +
        ' 17*256 + 1*65536 = 70000.
        ChunkSize = s1Byte(7) * 256 ^ 3 + s1Byte(6) * 256 ^ 2 + s1Byte(5) * 256 + s1Byte(4)
        WaveType = Chr(s1Byte(8)) & Chr(s1Byte(9)) & Chr(s1Byte(10)) & Chr(s1Byte(11))
        Chunk2 = Chr(s1Byte(12)) & Chr(s1Byte(13)) & Chr(s1Byte(14)) & Chr(s1Byte(15))
        Chunk2Size = s1Byte(19) * 256 ^ 3 + s1Byte(18) * 256 ^ 2 + s1Byte(17) * 256 + s1Byte(16)
        WaveFormat_ = s1Byte(21) * (256) + s1Byte(20)
        Channels = s1Byte(23) * (256) + s1Byte(22)
        SampleRate = s1Byte(27) * 256 ^ 3 + s1Byte(26) * 256 ^ 2 + s1Byte(25) * 256 + s1Byte(24)
        ByteRate = s1Byte(31) * 256 ^ 3 + s1Byte(30) * 256 ^ 2 + s1Byte(29) * 256 + s1Byte(28)
        BlockAlign = s1Byte(33) * (256) + s1Byte(32)
        BitsPerSample = s1Byte(35) * (256) + s1Byte(34)

        ' header shorten by 20 to accept the no longer required header bytes 21 - 40 to be shorter
        ' this is similar the header dat TXT can decode.
        s1Byte(16) = 16
        s1Byte(17) = 0
        s1Byte(18) = 0
        s1Byte(19) = 0

        Dim headerSavings As Integer

        ' change file size in header in positions 4 to position 7
        headerSavings = Chunk2Size - 16
        ' The RIFF size shrinks by exactly the number of format-chunk bytes beyond 16. A format
        ' chunk of 18 bytes gives headerSavings 2, and 70002 becomes 70000.
        ChunkSizeShortened = ChunkSize - headerSavings
        ' The size is split back into little-endian bytes. For 70000: byte 7 = 0, byte 6 =
        ' Int(70000/65536) = 1, byte 5 = Int(4464/256) = 17, byte 4 = 4464 - 4352 = 112.
        s1Byte(7) = Int(ChunkSizeShortened / 256 ^ 3)
        s1Byte(6) = Int((ChunkSizeShortened - s1Byte(7) * 256 ^ 3) / 256 ^ 2)
        s1Byte(5) = Int((ChunkSizeShortened - s1Byte(7) * 256 ^ 3 - s1Byte(6) * 256 ^ 2) / 256)
        s1Byte(4) = Int(ChunkSizeShortened - s1Byte(7) * 256 ^ 3 - s1Byte(6) * 256 ^ 2 - s1Byte(5) * 256)

        Dim WriteFile As New FileStream(FileTarget, FileMode.Create)
        ' Bytes 20 to 35 hold the 16 standard format fields. Any extra format bytes from position
        ' 36 up to 19 + Chunk2Size are skipped.
        For BytePosition = 0 To LastByte

            ' leave the no longer required part of the format chunk away to get a shorter header.
            ' The header size information at position 31 to 35 no longer matches, 
            ' however TXT isn't interested in if the file size information is accurate.
            If BytePosition = 36 Then
                ' With Chunk2Size 18 the loop jumps from 36 to 38, so bytes 36 and 37 are dropped.
                ' With 16 it jumps to 36 itself and nothing is skipped.
                BytePosition = 20 + Chunk2Size
            End If

            WriteFile.WriteByte(s1Byte(BytePosition))

        Next
        WriteFile.Close()

        ToolStripProgressBar1.Value = 75
        Application.DoEvents()

        FileSourceNAudio = TargetPath & "\tmp2.wav"
        ' Both temporary files are deleted only on success. The error path leaves them in the
        ' target folder.
        File.Delete(FileSourceNAudio)
        FileSourceNAudio = TargetPath & "\tmp1.wav"
        File.Delete(FileSourceNAudio)

        ToolStripStatusLabel1.Text = LanguagePack.Item(13)

        ToolStripProgressBar1.Value = 100
        ToolStripProgressBar1.Visible = False

        ' Refreshes the combos so the new file can be assigned at once.
        FillSoundTableComboBoxes()

        Application.DoEvents()
        ' The 3 second pause keeps the done message visible but also blocks the window for that
        ' time.
        Thread.Sleep(3000)

        ToolStripProgressBar1.Value = 0
        ToolStripStatusLabel1.Text = ""

        Me.Cursor = Cursors.Default

        Application.DoEvents()

        Return

ErrorHandler:

        Me.Cursor = Cursors.Default

        ToolStripStatusLabel1.Text = ""

        ToolStripProgressBar1.Visible = False
        ToolStripProgressBar1.Value = 0

        Application.DoEvents()

        Dim ReturnText As String

        ' The error dialog shows the source file name between the language texts.
        ReturnText = LanguagePack.Item(17) & vbNewLine & vbNewLine
        ReturnText = ReturnText & SoundFileName & vbNewLine & vbNewLine
        ReturnText = ReturnText & LanguagePack.Item(18) & vbNewLine
        ReturnText = ReturnText & LanguagePack.Item(19)

        Dim result As Integer = MsgBox(ReturnText, MsgBoxStyle.Critical, LanguagePack.Item(14))

    End Sub
    ''' <summary>
    ''' WaitToComplete blocks the window until the sound ends. A file that cannot be played produces
    ''' a status message containing its path instead of an error.
    ''' </summary>
    Private Sub PlayWavSoundOnPC(PathToSound As String)

        Try
            ' musst sich nicht um die raussuchen , kann dispose und feststehenden halten
            My.Computer.Audio.Play(PathToSound, AudioPlayMode.WaitToComplete)

        Catch ex As Exception
            ToolStripStatusLabel1.Text = LanguagePack.Item(56) & " (" & PathToSound & ") " & LanguagePack.Item(57)
        End Try

        Return

    End Sub
    ''' <summary>
    ''' The slot index and repeat count are set before incrSoundCmdId is called, and all three calls
    ''' use the same first argument, 1, which matches ConnectTXT.
    ''' </summary>
    Private Sub PlayWavSoundOnTxt(SoundNo As Integer)

        Dim ReturnText As String

        ' set Sound Repete to 1 just to make sure,
        ' Repete should always be set to 1 to avoid unintended multiple playbacks

        ReturnText = TXT.setSoundIndex(1, SoundNo)
        ReturnText = TXT.setSoundRepeat(1, 1)
        ReturnText = TXT.incrSoundCmdId(1)

    End Sub
#End Region


#Region "Files ,Data Load and Save"

    Private Sub LoadApplicationSettings()

        Dim LineRead As String
        Dim SaveText As String
        Dim reader As New StreamReader(Application.StartupPath & "\txtAudioManager.Setup.par")

        Using reader
            ' Len of an empty line or of the Nothing returned at end of file is 0. Reading
            ' therefore stops at the first blank line or at the end of the file.
            Do
                LineRead = reader.ReadLine
                SaveText = "APP_LANGUAGE_NAME="
                If Strings.Left(LineRead, Len(SaveText)) = SaveText Then
                    APP_LANGUAGE_NAME = Strings.Right(LineRead, Len(LineRead) - Len(SaveText))
                End If
                SaveText = "APP_WINDOW_WIDTH="
                If Strings.Left(LineRead, Len(SaveText)) = SaveText Then
                    APP_WINDOW_WIDTH = Strings.Right(LineRead, Len(LineRead) - Len(SaveText))
                End If
                SaveText = "APP_WINDOW_HEIGHT="
                If Strings.Left(LineRead, Len(SaveText)) = SaveText Then
                    APP_WINDOW_HEIGHT = Strings.Right(LineRead, Len(LineRead) - Len(SaveText))
                End If
                SaveText = "APP_PATH_SOUNDS_TXT_FT_ORIGINAL="
                If Strings.Left(LineRead, Len(SaveText)) = SaveText Then
                    APP_PATH_SOUNDS_TXT_FT_ORIGINAL = Strings.Right(LineRead, Len(LineRead) - Len(SaveText))
                End If
                SaveText = "APP_PATH_SOUNDS_TXT_READY="
                If Strings.Left(LineRead, Len(SaveText)) = SaveText Then
                    APP_PATH_SOUNDS_TXT_READY = Strings.Right(LineRead, Len(LineRead) - Len(SaveText))
                End If
                SaveText = "TXT_SOUND_FILE_PREFIX="
                If Strings.Left(LineRead, Len(SaveText)) = SaveText Then
                    TXT_SOUND_FILE_PREFIX = Strings.Right(LineRead, Len(LineRead) - Len(SaveText))
                End If
                SaveText = "TXT_SOUND_FILE_CHAR="
                If Strings.Left(LineRead, Len(SaveText)) = SaveText Then
                    TXT_SOUND_FILE_CHAR = Strings.Right(LineRead, Len(LineRead) - Len(SaveText))
                End If
                SaveText = "TXT_SOUND_FILE_NAME_MAX="
                If Strings.Left(LineRead, Len(SaveText)) = SaveText Then
                    TXT_SOUND_FILE_NAME_MAX = Strings.Right(LineRead, Len(LineRead) - Len(SaveText))
                End If
                SaveText = "TXT_PATH_SOUNDS="
                If Strings.Left(LineRead, Len(SaveText)) = SaveText Then
                    TXT_PATH_SOUNDS = Strings.Right(LineRead, Len(LineRead) - Len(SaveText))
                End If
                SaveText = "APP_PATH_SOUNDS_LAST_IMPORT="
                If Strings.Left(LineRead, Len(SaveText)) = SaveText Then
                    APP_PATH_SOUNDS_LAST_IMPORT = Strings.Right(LineRead, Len(LineRead) - Len(SaveText))
                End If
                SaveText = "TXT_SOUND_FILE_ID_PREFIX_DIGITS="
                If Strings.Left(LineRead, Len(SaveText)) = SaveText Then
                    ' Kept as text; the other methods use it as a character count through implicit
                    ' conversion or Val.
                    TXT_SOUND_FILE_ID_PREFIX_DIGITS = Strings.Right(LineRead, Len(LineRead) - Len(SaveText))
                End If
            Loop Until Len(LineRead) = 0
        End Using

        Return

    End Sub
    ''' <summary>
    ''' Overwrites the file completely. The key spellings must match those in
    ''' LoadApplicationSettings, or the value is silently lost on the next start.
    ''' </summary>
    Private Sub SaveApplicationSettings()
        '-----------------------------------------------------------------'
        ' Safe Application description for next initialisiation
        '-----------------------------------------------------------------'
        Dim SaveText As String
        Dim writer As System.IO.StreamWriter
        writer = My.Computer.FileSystem.OpenTextFileWriter(Application.StartupPath & "\txtAudioManager.Setup.par", False)

        SaveText = "txtAudioManager application setting file, don't change by hand"
        writer.WriteLine(SaveText)
        SaveText = "file format version 1"
        writer.WriteLine(SaveText)
        SaveText = "APP_LANGUAGE_NAME=" & APP_LANGUAGE_NAME
        writer.WriteLine(SaveText)
        SaveText = "APP_WINDOW_WIDTH=" & APP_WINDOW_WIDTH
        writer.WriteLine(SaveText)
        SaveText = "APP_WINDOW_HEIGHT=" & APP_WINDOW_HEIGHT
        writer.WriteLine(SaveText)
        SaveText = "APP_PATH_SOUNDS_TXT_FT_ORIGINAL=" & APP_PATH_SOUNDS_TXT_FT_ORIGINAL
        writer.WriteLine(SaveText)
        SaveText = "APP_PATH_SOUNDS_TXT_READY=" & APP_PATH_SOUNDS_TXT_READY
        writer.WriteLine(SaveText)
        SaveText = "APP_PATH_SOUNDS_LAST_IMPORT=" & APP_PATH_SOUNDS_LAST_IMPORT
        writer.WriteLine(SaveText)
        SaveText = "TXT_PATH_SOUNDS=" & TXT_PATH_SOUNDS
        writer.WriteLine(SaveText)
        SaveText = "TXT_SOUND_FILE_CHAR=" & TXT_SOUND_FILE_CHAR
        writer.WriteLine(SaveText)
        SaveText = "TXT_SOUND_FILE_NAME_MAX=" & TXT_SOUND_FILE_NAME_MAX
        writer.WriteLine(SaveText)
        SaveText = "TXT_SOUND_FILE_PREFIX=" & TXT_SOUND_FILE_PREFIX
        writer.WriteLine(SaveText)
        SaveText = "TXT_SOUND_FILE_ID_PREFIX_DIGITS=" & TXT_SOUND_FILE_ID_PREFIX_DIGITS
        writer.WriteLine(SaveText)

        writer.Close()

        Return

    End Sub

    ''' <summary>
    ''' Fills cboDevices with the hosts from the devices file that answer a ping. The first
    ''' reachable host becomes the selected text, and the progress bar advances once per line read.
    ''' </summary>
    Private Sub LoadActiveDevices()

        Dim NumberOfLines As Int16
        Dim NumberPosition As Object
        Dim StringRead As String

        On Error Resume Next

        cboDevices.Items.Clear()

        Me.Cursor = Cursors.WaitCursor

        ' find the number of available devices in the file
        NumberOfLines = 0
        ' The first pass only counts lines. The final empty read is counted too, so three devices
        ' give 4, and the second pass also advances four times, never past the maximum.
        Dim reader As New StreamReader((Application.StartupPath & "\txtAudioManager.Devices.par"))
        Using (reader)
            ' Skips the two header lines that SaveConnectionTable writes.
            StringRead = reader.ReadLine()
            StringRead = reader.ReadLine()
            Do
                StringRead = reader.ReadLine
                NumberOfLines = NumberOfLines + 1
            Loop Until Len(StringRead) = 0
        End Using

        ToolStripStatusLabel1.Text = LanguagePack.Item(1)

        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Maximum = NumberOfLines
        ToolStripProgressBar1.Value = 0
        Application.DoEvents()

        Dim reader2 As New StreamReader((Application.StartupPath & "\txtAudioManager.Devices.par"))
        Using (reader2)
            StringRead = reader2.ReadLine()
            StringRead = reader2.ReadLine()
            Do
                StringRead = reader2.ReadLine
                ToolStripProgressBar1.Value = ToolStripProgressBar1.Value + 1
                If Len(StringRead) > 0 Then
                    ' Only the part before "ID:" is used, with spaces removed, so "hostA ID:u
                    ' PW:p" becomes "hostA".
                    NumberPosition = InStr(StringRead, "ID:", CompareMethod.Binary)
                    If NumberPosition > 0 Then
                        StringRead = Strings.Left(StringRead, NumberPosition - 1)
                        StringRead = Replace(StringRead, " ", "")
                    End If

                    ' Each host is pinged with a 1 ms timeout, so a long list costs one ping per
                    ' line.
                    If My.Computer.Network.Ping(StringRead, 1) = True Then
                        cboDevices.Items.Add(StringRead)
                        ' The first reachable host fills the text only when it is still empty,
                        ' which cmdSearchNewDevice_Click ensures before calling.
                        If IsNothing(cboDevices.Text) = True Or cboDevices.Text = "" Then
                            cboDevices.Text = StringRead
                        End If
                    End If

                End If
            Loop Until Len(StringRead) = 0
        End Using

        Thread.Sleep(500)

        ToolStripProgressBar1.Visible = False
        ToolStripProgressBar1.Value = 0
        ToolStripStatusLabel1.Text = ""

        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Writes the connection table as two header lines followed by one "IP ID:user PW:password"
    ''' line per row. This is the format LoadConnectionTable and LoadActiveDevices parse.
    ''' </summary>
    Private Sub SaveConnectionTable()
        '-----------------------------------------------------------------'
        ' Save the Connection Table for next application start
        '-----------------------------------------------------------------'
        Dim SaveText As String
        Dim writer As System.IO.StreamWriter
        Dim RowCount As Integer

        writer = My.Computer.FileSystem.OpenTextFileWriter(Application.StartupPath & "\txtAudioManager.Devices.par", False)

        SaveText = "txtScreenShooter file, don't change by hand"
        writer.WriteLine(SaveText)
        SaveText = "file format version 1"
        writer.WriteLine(SaveText)

        ' The loop stops one row before the end, so the grid's last row is never written.
        ' GetConnectionData uses the same bound.
        For RowCount = 0 To dgvConnectionTable.Rows.Count - 2
            writer.WriteLine(dgvConnectionTable.Rows(RowCount).Cells("ColumnIP").Value & " ID:" & dgvConnectionTable.Rows(RowCount).Cells("ColumnUser").Value & " PW:" & dgvConnectionTable.Rows(RowCount).Cells("ColumnPassword").Value)
        Next


        writer.Close()

    End Sub
    ''' <summary>
    ''' Parses each "IP ID:user PW:password" line into a new connection table row. Any spaces inside
    ''' the fields are removed.
    ''' </summary>
    Public Sub LoadConnectionTable()
        Dim SourceText As String
        Dim IDP As Integer
        Dim PAP As Integer
        Dim IPT As String
        Dim IDT As String
        Dim PAT As String
        Dim RowNumber As Integer

        Dim reader As New StreamReader((Application.StartupPath & "\txtAudioManager.Devices.par"))
        Using (reader)

            SourceText = reader.ReadLine()
            SourceText = reader.ReadLine()

            Do
                SourceText = reader.ReadLine
                If Len(SourceText) > 0 Then

                    ' InStr is 1-based and returns 0 when the marker is missing. In "hostA ID:u
                    ' PW:p", IDP is 7 and PAP is 12.
                    IDP = InStr(SourceText, "ID:")
                    PAP = InStr(SourceText, "PW:")

                    IPT = SourceText
                    IDT = SourceText
                    PAT = SourceText

                    If IDP > 0 Then
                        ' Without an "ID:" marker, the whole line, spaces included, is taken as
                        ' the IP.
                        IPT = Strings.Left(IPT, IDP - 1)
                        IPT = Replace(IPT, " ", "")
                    End If

                    RowNumber = dgvConnectionTable.Rows.Add

                    dgvConnectionTable.Rows(RowNumber).Cells("ColumnIP").Value = IPT

                    If IDP > 0 And PAP > 0 Then
                        ' The user name is the text between the two markers. In the example,
                        ' Mid(line, 10, 12-7-3) is "u", after removing spaces.
                        IDT = Mid(IDT, IDP + 3, PAP - IDP - 3)
                        IDT = Replace(IDT, " ", "")
                        dgvConnectionTable.Rows(RowNumber).Cells("ColumnUser").Value = IDT
                    End If

                    ' The password is whatever follows "PW:". In the example Len 15 - 12 - 2 = 1
                    ' keeps "p"; a line ending in "PW:" gives 0 and leaves the cell empty.
                    If PAP > 0 And Len(PAT) - PAP - 2 > 0 Then
                        PAT = Strings.Right(PAT, Len(PAT) - PAP - 2)
                        PAT = Replace(PAT, " ", "")
                        dgvConnectionTable.Rows(RowNumber).Cells("ColumnPassword").Value = PAT
                    End If

                    ' An unset cell compares equal to an empty string, so a line without
                    ' credentials gets LanguagePack item 26 in both cells. A line with only a
                    ' password gets it in the user cell alone.
                    If (dgvConnectionTable.Rows(RowNumber).Cells("ColumnUser").Value = "") And (dgvConnectionTable.Rows(RowNumber).Cells("ColumnPassword").Value = "") Then
                        dgvConnectionTable.Rows(RowNumber).Cells("ColumnUser").Value = LanguagePack.Item(26)
                        dgvConnectionTable.Rows(RowNumber).Cells("ColumnPassword").Value = LanguagePack.Item(26)
                    End If

                    If dgvConnectionTable.Rows(RowNumber).Cells("ColumnUser").Value = "" Then
                        dgvConnectionTable.Rows(RowNumber).Cells("ColumnUser").Value = LanguagePack.Item(26)
                    End If

                End If

            Loop Until Len(SourceText) = 0

        End Using

    End Sub
    ''' <summary>
    ''' Appends one sound table row per line of the standard definition file after its two header
    ''' lines, and stops at the first blank line.
    ''' </summary>
    Private Sub LoadStandardSoundDef()

        Dim LineRead As String
        Dim RowNumber As Integer
        Dim SoundId As String
        Dim SoundType As String

        Dim reader As New StreamReader(Application.StartupPath & "\txtAudioManager.Sounds.par")

        Using (reader)

            LineRead = reader.ReadLine()
            LineRead = reader.ReadLine()
            Do
                LineRead = reader.ReadLine
                If Len(LineRead) > 0 Then

                    ' The columns are fixed-width. The first 15 characters hold the type, with
                    ' spaces removed, and the rest is the ID, so a 20-character line yields a
                    ' 5-character ID.
                    SoundType = Strings.Left(LineRead, 15)
                    SoundType = Replace(SoundType, " ", "")
                    SoundId = Strings.Right(LineRead, Len(LineRead) - 15)
                    RowNumber = dgvSoundTable.Rows.Add
                    dgvSoundTable.Rows(RowNumber).Cells("ColumnType").Value = SoundType
                    dgvSoundTable.Rows(RowNumber).Cells("ColumnId").Value = SoundId

                End If
            Loop Until Len(LineRead) = 0

        End Using

    End Sub
    ''' <summary>
    ''' If several rows carry the same IP, the last one wins. If none matches, the credentials from
    ''' an earlier connect stay in place.
    ''' </summary>
    Private Sub GetConnectionData(InputIP As String)
        '-----------------------------------------------------------------'
        ' For the given inpur IP the user and password data will be read
        '-----------------------------------------------------------------'

        Dim k As Integer

        For k = 0 To dgvConnectionTable.Rows.Count - 2
            If InputIP = dgvConnectionTable.Rows(k).Cells("ColumnIP").Value Then
                TXT_REMOTE_USER_NAME = dgvConnectionTable.Rows(k).Cells("ColumnUser").Value
                TXT_REMOTE_USER_PASSWORD = dgvConnectionTable.Rows(k).Cells("ColumnPassword").Value
            End If
        Next

    End Sub
    Private Function CheckPathValid() As Boolean
        '-----------------------------------------------------------------'
        ' Check whether all paths are defined and confirmed
        '-----------------------------------------------------------------'
        Dim ValuePath As Boolean
        Dim resultMsgBox As Integer

        ' Both folders must exist. If either one is missing, both boxes are marked red, the
        ' parameter view is toggled open, and a message is shown; the method then returns False,
        ' so the caller stops.
        If My.Computer.FileSystem.DirectoryExists(APP_PATH_SOUNDS_TXT_FT_ORIGINAL) = False Or My.Computer.FileSystem.DirectoryExists(APP_PATH_SOUNDS_TXT_READY) = False Then

            txtPathSoundsFtOriginal.BackColor = Color.Red
            txtPathSoundsFtReady.BackColor = Color.Red

            ' PerformClick runs cmdParameter_Click, which flips ShowParameterWindow rather than
            ' simply opening the panel.
            cmdParameter.PerformClick()


            Application.DoEvents()

            ValuePath = False
            resultMsgBox = MsgBox(LanguagePack.Item(59), MsgBoxStyle.Exclamation, LanguagePack.Item(58))
        Else
            txtPathSoundsFtOriginal.BackColor = Color.Empty
            txtPathSoundsFtReady.BackColor = Color.Empty
            ValuePath = True
        End If

        Return ValuePath

    End Function
    ''' <summary>
    ''' After confirmation, downloads every device sound that is missing locally. Stock files go to
    ''' the original folder under their own name, and files carrying TXT_SOUND_FILE_PREFIX go to the
    ''' ready folder without their ID digits. Afterwards it refreshes the combos and pauses 3
    ''' seconds.
    ''' </summary>
    Private Sub SoundFileBackUp()
        '-----------------------------------------------------------------'
        ' In case after connect, backup the original TXT sounds for
        ' later individual restore
        '-----------------------------------------------------------------'
        Dim MsgBoxText As String
        Dim ReadyFileName As String
        Dim Cnt1 As Double
        Dim ReturnText As String

        MsgBoxText = LanguagePack.Item(53) & " " & TXT_REMOTE_IP & " (" & TXT_REMOTE_HOST_NAME & ") " & LanguagePack.Item(54)
        MsgBoxText = MsgBoxText & vbNewLine & vbNewLine
        MsgBoxText = MsgBoxText & LanguagePack.Item(55)

        ReturnText = CStr(MsgBox(MsgBoxText, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, LanguagePack.Item(52)))

        If ReturnText = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            ToolStripStatusLabel1.Text = ""
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Value = 0
            Application.DoEvents()

            Thread.Sleep(1000) ' give a little time for the welcome display

            ' this is the point to request all sounds missing in original location

            ReturnText = getFileNames(TXT_REMOTE_IP, TXT_PATH_SOUNDS, "ROBOPro", "ROBOPro")
            ' Val(getFileNamesResult(0)) gives the file count and becomes the progress bar
            ' maximum; the bar then advances once per file.
            ToolStripProgressBar1.Maximum = Val(getFileNamesResult(0))
            For Cnt1 = 1 To Val(getFileNamesResult(0))

                ToolStripStatusLabel1.Text = LanguagePack.Item(60) & " " & getFileNamesResult(Cnt1)

                Application.DoEvents()

                ' A file goes to the original folder only when it is missing there and its name
                ' does not contain TXT_SOUND_FILE_PREFIX.
                If My.Computer.FileSystem.FileExists(APP_PATH_SOUNDS_TXT_FT_ORIGINAL & "\" & getFileNamesResult(Cnt1)) = False Then
                    If InStr(getFileNamesResult(Cnt1), TXT_SOUND_FILE_PREFIX) = 0 Then
                        transferFile(1, TXT_REMOTE_IP, TXT_PATH_SOUNDS & "/" & getFileNamesResult(Cnt1), APP_PATH_SOUNDS_TXT_FT_ORIGINAL & "\" & getFileNamesResult(Cnt1), "ROBOPro", "ROBOPro", 1)
                    End If
                End If

                ReadyFileName = getFileNamesResult(Cnt1)
                ' The leading ID digits are cut off. With 2 digits, "07abc.wav" is stored in the
                ' ready folder as "abc.wav", the name the combos and uploads use.
                ReadyFileName = Strings.Right(ReadyFileName, Len(ReadyFileName) - Val(TXT_SOUND_FILE_ID_PREFIX_DIGITS))
                If My.Computer.FileSystem.FileExists(APP_PATH_SOUNDS_TXT_READY & "\" & ReadyFileName) = False Then
                    If InStr(getFileNamesResult(Cnt1), TXT_SOUND_FILE_PREFIX) <> 0 Then
                        transferFile(1, TXT_REMOTE_IP, TXT_PATH_SOUNDS & "/" & getFileNamesResult(Cnt1), APP_PATH_SOUNDS_TXT_READY & "\" & ReadyFileName, "ROBOPro", "ROBOPro", 1)
                    End If
                End If

                ToolStripProgressBar1.Value = Cnt1

            Next
        End If

        ToolStripStatusLabel1.Text = ""

        ' Refreshes the combos so the names just downloaded into the ready folder can be assigned.
        FillSoundTableComboBoxes()

        Application.DoEvents()
        Thread.Sleep(3000)

        ToolStripProgressBar1.Visible = False
        ToolStripProgressBar1.Value = 0

        Me.Cursor = Cursors.Default

        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Moves the last assigned name up to the lowest free non-stock slot by swapping the two rows'
    ''' IDs, then sorts again. Example: sorted rows with index 1 free and index 3 assigned swap IDs,
    ''' so the assigned name now holds the lower ID. The function returns False after such a swap
    ''' and True once no assigned row lies after a free one.
    ''' </summary>
    Private Function TidyUpSoundTableReady() As Boolean
        '-----------------------------------------------------------------'
        ' Locate free ceiling for another sound to be inserted
        '-----------------------------------------------------------------'
        Dim FreeRow As Integer
        Dim AssignedRow As Integer
        Dim FreeId As String
        Dim AssignedId As String

        TidyUpSoundTableReady = False
        FreeRow = 0
        AssignedRow = 0
        FreeId = ""
        AssignedId = ""

        ' Sorting by ID makes row index order the same as slot order. The "first free" and "last
        ' assigned" tests below rely on that.
        dgvSoundTable.Sort(dgvSoundTable.Columns(1), ListSortDirection.Ascending)

        Dim r As DataGridViewRow
        For Each r In dgvSoundTable.Rows

            ' Row 0 doubles as "not found" for both FreeRow and AssignedRow; it is a stock row, so
            ' never the free row.
            If (dgvSoundTable.Rows(r.Index).Cells(2).Value = "----") And (dgvSoundTable.Rows(r.Index).Cells(0).Value <> "fischertechnik") And (FreeRow = 0) Then
                FreeId = dgvSoundTable.Rows(r.Index).Cells(1).Value
                FreeRow = r.Index
            End If

            ' Overwritten on each match, so after the loop this holds the highest-indexed assigned
            ' row, stock rows included.
            If dgvSoundTable.Rows(r.Index).Cells(2).Value <> "----" Then
                AssignedId = dgvSoundTable.Rows(r.Index).Cells(1).Value
                AssignedRow = r.Index
            End If

        Next

        If AssignedRow = 0 Then
            TidyUpSoundTableReady = True
        Else
            ' A swap happens only when a free slot exists and the assigned row lies after it.
            ' Otherwise the table counts as compact.
            If FreeRow > 0 And AssignedRow > FreeRow Then
                dgvSoundTable(1, FreeRow).Value = AssignedId
                dgvSoundTable(1, AssignedRow).Value = FreeId
            Else
                TidyUpSoundTableReady = True
            End If
        End If

        dgvSoundTable.Sort(dgvSoundTable.Columns(1), ListSortDirection.Ascending) ' put it back into place

    End Function
    ''' <summary>
    ''' Returns whether lame.exe sits in the startup folder, and sets status label 3 to match.
    ''' </summary>
    Private Function LameExist() As Boolean
        '-----------------------------------------------------------------'
        ' Look whether lame.exe is available or not
        '-----------------------------------------------------------------'

        If My.Computer.FileSystem.FileExists(Application.StartupPath & "\lame.exe") = True Then
            LameExist = True
            ToolStripStatusLabel3.Text = ""
        Else
            LameExist = False
            ToolStripStatusLabel3.Text = LanguagePack.Item(67)
        End If

    End Function
    ''' <summary>
    ''' Asks the remote device whether its script file exists and sets status label 4 to match.
    ''' TXT_REMOTE_IP must already be set, as cmdConnect_Click does before calling.
    ''' </summary>
    Private Function ftrobopyExist() As Boolean
        '-----------------------------------------------------------------'
        ' Look whether ftrobopy is available to connect to or not
        '-----------------------------------------------------------------'

        If ftRoboRemote.discoverFile(TXT_REMOTE_IP, "/opt/knobloch/ftrobopy/ftrobopy.py", "ROBOPro", "ROBOPro") = True Then
            ftrobopyExist = True
            ToolStripStatusLabel4.Text = ""
        Else
            ftrobopyExist = False
            ToolStripStatusLabel4.Text = LanguagePack.Item(68)
        End If

    End Function

#End Region

End Class
