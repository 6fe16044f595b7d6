Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts frmHello as the program does (My.Forms' default instance, shown on a thread of its own)
''' in the folder the program reads its data from, and answers its dialogs as a user would: each
''' queued answer waits for the dialog it fits.
''' </summary>
Public Class ProgramRun

    ' Application.StartupPath: under the test host it is the host's folder, so the program's data
    ' files are copied there before each run.
    Public Shared ReadOnly Folder As String = Application.StartupPath
    Public ReadOnly Sounds As String = Path.Combine(Path.GetTempPath(), "txtAudioManager-test-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Original As String = Path.Combine(Sounds, "original")
    Public ReadOnly Ready As String = Path.Combine(Sounds, "ready")
    ' captions and texts of the message boxes answered, in order
    Public ReadOnly Asked As New List(Of String)
    Public ReadOnly Messages As New List(Of String)

    Private ReadOnly Answers As New Queue(Of Func(Of Form, Boolean))

    Public Sub New(Optional WithFolders As Boolean = True)
        Directory.CreateDirectory(Original)
        Directory.CreateDirectory(Ready)
        For Each Name In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "txtAudioManager.*.*")
            If Name.EndsWith(".par") OrElse Name.EndsWith(".rtf") Then File.Copy(Name, Path.Combine(Folder, Path.GetFileName(Name)), True)
        Next
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lame.exe"), Path.Combine(Folder, "lame.exe"), True)
        If WithFolders Then
            SetSetting("APP_PATH_SOUNDS_TXT_FT_ORIGINAL", Original)
            SetSetting("APP_PATH_SOUNDS_TXT_READY", Ready)
        End If
        ' a new process starts with every shared field of the program unset
        For Each Field In GetType(GlobalVar).GetFields(BindingFlags.Public Or BindingFlags.Static)
            Field.SetValue(Nothing, Nothing)
        Next
        Environment.CurrentDirectory = Folder
    End Sub

    Public Shared Function DataFile(Name As String) As String
        Return Path.Combine(Folder, "txtAudioManager." & Name)
    End Function

    Public Shared Sub SetSetting(Key As String, Value As String)
        Dim Lines = File.ReadAllLines(DataFile("Setup.par")).Select(Function(L) If(L.StartsWith(Key & "="), Key & "=" & Value, L))
        File.WriteAllLines(DataFile("Setup.par"), Lines)
    End Sub

    Public Shared Function Setting(Key As String) As String
        Return File.ReadAllLines(DataFile("Setup.par")).First(Function(L) L.StartsWith(Key & "=")).Substring(Key.Length + 1)
    End Function

    ''' <summary>Starts the program, runs Body with its main window, then closes the window.</summary>
    Public Sub Run(Body As Action(Of frmHello))
        Dim Failure As Exception = Nothing
        Dim UI As New Thread(
            Sub()
                Dim Main As frmHello = Nothing
                Dim Watch As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler Watch.Tick, AddressOf AnswerDialogs
                Try
                    Watch.Start()
                    Main = Global.txtAudioManager.My.MyProject.Forms.frmHello
                    Main.Show()
                    Application.DoEvents()
                    Body(Main)
                    Assert.Empty(Answers)
                Catch ex As Exception
                    Failure = ex
                Finally
                    Watch.Stop()
                    If Main IsNot Nothing AndAlso Not Main.IsDisposed Then Main.Close()
                    Application.DoEvents()
                    ftRoboRemote.CloseTXT(1)
                End Try
            End Sub)
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        Assert.True(UI.Join(TimeSpan.FromSeconds(90)), "the program did not answer")
        If Failure IsNot Nothing Then Throw New Exception(Failure.Message, Failure)
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        ' a message box that no answer waits for is noted and closed, so that the test goes on
        If Answers.Count = 0 Then
            For Each Box In Application.OpenForms.Cast(Of Form).Where(Function(F) F.GetType().Name = "MessageBoxForm").ToList()
                Asked.Add(Box.Text)
                Box.Close()
            Next
            Return
        End If
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Dialog.Visible AndAlso Not TypeOf Dialog Is frmHello AndAlso Answers.Peek()(Dialog) Then
                Answers.Dequeue()
                Return
            End If
        Next
    End Sub

    ''' <summary>Clicks the button Caption of the next message box.</summary>
    Public Sub Answer(Caption As String)
        Answers.Enqueue(
            Function(Dialog)
                Dim Button = AllControls(Dialog).OfType(Of Button).FirstOrDefault(Function(B) B.Text.Replace("&", "") = Caption)
                If Button Is Nothing Then Return False
                Asked.Add(Dialog.Text)
                Messages.Add(CStr(Dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(Dialog)))
                Button.PerformClick()
                Return True
            End Function)
    End Sub

    ''' <summary>Hands the next dialog of type T to Act, which answers it.</summary>
    Public Sub OnDialog(Of T As Form)(Act As Action(Of T))
        Answers.Enqueue(
            Function(Dialog)
                If Not TypeOf Dialog Is T Then Return False
                Act(DirectCast(Dialog, T))
                Return True
            End Function)
    End Sub

    ''' <summary>Picks the file FileName in the open file dialog.</summary>
    Public Sub PickFile(FileName As String)
        Answers.Enqueue(
            Function(Dialog)
                Dim NameBox = AllControls(Dialog).OfType(Of ComboBox).FirstOrDefault(Function(B) B.GetType() Is GetType(ComboBox) AndAlso B.Text = "")
                Dim Open = AllControls(Dialog).OfType(Of Button).FirstOrDefault(Function(B) B.Text.Replace("&", "") = "Open")
                If NameBox Is Nothing OrElse Open Is Nothing Then Return False
                NameBox.Text = FileName
                Open.PerformClick()
                Return True
            End Function)
    End Sub

    Public Shared Sub TypeText(Box As TextBox, Text As String)
        Box.Text = ""
        For Each C In Text
            Box.Text &= C
        Next
    End Sub

    Public Shared Function AllControls(Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(C) {C}.Concat(AllControls(C)))
    End Function

End Class
