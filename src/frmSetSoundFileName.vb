''' <summary>
''' Lets the user edit a sound file name, starting from the base name of APP_SOUND_FILE_NAME_OLD,
''' and stores it in APP_SOUND_FILE_NAME_NEW only when OK is clicked. On load and on every text
''' change, a length check and an allowed-character check run, each refreshing its own rule label,
''' and OK is enabled only when both pass. Cancel closes the form without setting
''' APP_SOUND_FILE_NAME_NEW.
''' </summary>
Public Class frmSetSoundFileName
    Private Sub frmSetSoundFileName_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me.Text = LanguagePack.Item(46)
        cmdCancel.Text = LanguagePack.Item(48)
        cmdOK.Text = LanguagePack.Item(47)
        ' GetFileNameWithoutExtension drops both the folder and the extension, so a path ending in
        ' "ring.wav" shows as "ring".
        txtSoundFileNameOld.Text = IO.Path.GetFileNameWithoutExtension(APP_SOUND_FILE_NAME_OLD)
        txtSoundFileNameNew.Text = txtSoundFileNameOld.Text
        Application.DoEvents()
        ' VB's And does not short-circuit, so both checks always run and both rule labels are
        ' refreshed even when the first check fails.
        If (NameLengthOk(txtSoundFileNameNew.Text) = True And NameCharTypeOk(txtSoundFileNameNew.Text) = True) Then
            cmdOK.Enabled = True
        Else
            cmdOK.Enabled = False
        End If

    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
        Exit Sub
    End Sub

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        APP_SOUND_FILE_NAME_NEW = txtSoundFileNameNew.Text
        Me.Close()
        Exit Sub
    End Sub

    Private Sub txtSoundFileNameNew_TextChanged(sender As Object, e As System.EventArgs) Handles txtSoundFileNameNew.TextChanged
        If (NameLengthOk(txtSoundFileNameNew.Text) = True And NameCharTypeOk(txtSoundFileNameNew.Text) = True) Then
            cmdOK.Enabled = True
        Else
            cmdOK.Enabled = False
        End If
    End Sub

    Private Function NameLengthOk(ByVal InputName As String) As Boolean
        Dim InputNameLength As Integer

        'on verifie si le nom de fichier contien plus de TXT_SOUND_FILE_NAME_MAX caracteres
        'on le verifi en utilisant la fonction Len(string) qui retour la longeur du string.
        InputNameLength = Len(InputName)
        ' Val turns the text limit into a number, and the comparison is strict, so a name exactly
        ' at the limit passes: with "20", a 20-character name stays black and a 21-character one
        ' turns red.
        If InputNameLength > Val(TXT_SOUND_FILE_NAME_MAX) Then
            NameLengthOk = False
            lblRule1Info.ForeColor = Color.Red
            lblRule1Info.Text = Len(InputName) & "/" & TXT_SOUND_FILE_NAME_MAX & " " & LanguagePack.Item(51)
        Else
            NameLengthOk = True
            lblRule1Info.ForeColor = Color.Black
            lblRule1Info.Text = Len(InputName) & "/" & TXT_SOUND_FILE_NAME_MAX & " " & LanguagePack.Item(51)
        End If
        Exit Function
    End Function


    Private Function NameCharTypeOk(ByVal InputName As String) As Boolean
        Dim i As Integer, iThisChar As Integer, CharTypeError As Boolean
        Dim inputnamelength As Integer, CharTypeErrorASCII As Integer

        inputnamelength = Len(InputName)

        CharTypeError = False
        ' Mid is 1-based, so the loop runs from 1 to the length, and an empty name runs no
        ' iterations and passes this check.
        For i = 1 To inputnamelength
            'Access to the International String Resource
            iThisChar = InStr(TXT_SOUND_FILE_CHAR, Mid(InputName, i, 1))

            If iThisChar = 0 Then
                'TXT_SOUND_FILE_CHAR string resource doesnt contain the selected char, this char is NOT ghost and visible.
                CharTypeError = True
                CharTypeErrorASCII = AscW(Mid(InputName, i, 1))
                ' Setting i to the length ends the loop after the current pass, so only the first
                ' disallowed character is reported; for "ab!c" with "!" disallowed, the loop stops
                ' at i = 3 and the label shows "!".
                i = inputnamelength
            End If
        Next i


        'if CharTypeError is true then a not ghost char has been detected
        If CharTypeError = True Then
            NameCharTypeOk = False
            lblRule2Info.ForeColor = Color.Red
            lblRule2Info.Text = LanguagePack.Item(49) & " [ " & ChrW(CharTypeErrorASCII) & " ]"
        Else
            NameCharTypeOk = True
            lblRule2Info.ForeColor = Color.Black
            lblRule2Info.Text = LanguagePack.Item(50) & " " & TXT_SOUND_FILE_CHAR
        End If


        Exit Function
    End Function
End Class
