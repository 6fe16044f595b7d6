Imports System.IO
Imports Renci.SshNet

''' <summary>
''' Reaches the TXT controller over SSH. Sessions opened by ConnectTXT stay open under their
''' number until CloseTXT, and TXT sends its ftrobopy calls through them. The file functions open
''' a connection of their own for each call.
''' </summary>
Public Class ftRoboRemote

    ' Slot 0 holds the number of names found as text, the names sit in 1 to that count.
    Public Shared getFileNamesResult(0) As String

    Friend Shared Sessions As New Dictionary(Of Integer, SshClient)
    Friend Shared Shells As New Dictionary(Of Integer, ShellStream)
    Friend Shared PythonWait As TimeSpan = TimeSpan.FromSeconds(10)

    ''' <summary>
    ''' Lists the file names, with their extension, of the device folder Path in name order.
    ''' A failure leaves the count 0 and returns the error text.
    ''' </summary>
    Public Shared Function getFileNames(IP As String, Path As String, User As String, Password As String) As String
        Dim Names As New List(Of String)

        getFileNamesResult = New String() {"0"}
        Try
            Using Sftp As New SftpClient(IP, User, Password)
                Sftp.Connect()
                For Each Entry In Sftp.ListDirectory(Path)
                    If Entry.IsRegularFile Then Names.Add(Entry.Name)
                Next
            End Using
        Catch ex As Exception
            Return ex.Message
        End Try

        Names.Sort(StringComparer.Ordinal)
        Names.Insert(0, "" & Names.Count)
        getFileNamesResult = Names.ToArray()
        getFileNames = getFileNamesResult(0)
    End Function

    ''' <summary>
    ''' Direction 1 copies the device file Source to the local file Target, direction 2 the local
    ''' file Source to the device file Target.
    ''' </summary>
    Public Shared Function transferFile(Session As Integer, IP As String, Source As String, Target As String, User As String, Password As String, Direction As Integer) As String
        Try
            Using Sftp As New SftpClient(IP, User, Password)
                Sftp.Connect()
                If Direction = 1 Then
                    Using Local As FileStream = File.Create(Target)
                        Sftp.DownloadFile(Source, Local)
                    End Using
                Else
                    Using Local As FileStream = File.OpenRead(Source)
                        Sftp.UploadFile(Local, Target, True)
                    End Using
                End If
            End Using
        Catch ex As Exception
            Return ex.Message
        End Try
        transferFile = Source & " -> " & Target
    End Function

    ''' <summary>
    ''' Deletes the device files whose name matches the wildcard of Pattern, e.g.
    ''' /opt/knobloch/Sounds/07*.wav, and returns how many it deleted.
    ''' </summary>
    Public Shared Function deleteFile(IP As String, Pattern As String, User As String, Password As String) As String
        Dim Folder As String = Strings.Left(Pattern, InStrRev(Pattern, "/"))
        Dim Mask As String = Mid(Pattern, Len(Folder) + 1)
        Dim Count As Integer = 0

        Try
            Using Sftp As New SftpClient(IP, User, Password)
                Sftp.Connect()
                For Each Entry In Sftp.ListDirectory(Folder)
                    If Entry.IsRegularFile AndAlso Entry.Name Like Mask Then
                        Sftp.DeleteFile(Entry.FullName)
                        Count = Count + 1
                    End If
                Next
            End Using
        Catch ex As Exception
            Return ex.Message
        End Try
        deleteFile = "" & Count
    End Function

    Public Shared Function discoverFile(IP As String, Path As String, User As String, Password As String) As Boolean
        Try
            Using Sftp As New SftpClient(IP, User, Password)
                Sftp.Connect()
                discoverFile = Sftp.Exists(Path)
            End Using
        Catch ex As Exception
            discoverFile = False
        End Try
    End Function

    ''' <summary>
    ''' Opens session Session and starts ftrobopy in a Python shell on the device. A refused login
    ''' or a missing device raises, to the caller's error handler.
    ''' </summary>
    Public Shared Function ConnectTXT(Session As Integer, IP As String, User As String, Password As String) As String
        Dim Client As New SshClient(IP, User, Password)
        Dim Shell As ShellStream

        Client.Connect()
        Shell = Client.CreateShellStream("dumb", 200, 24, 800, 600, 4096)
        Shell.WriteLine("cd /opt/knobloch/ftrobopy && python3")
        ConnectTXT = Shell.Expect(">>> ", PythonWait)
        Shell.WriteLine("import ftrobopy")
        ConnectTXT = ConnectTXT & Shell.Expect(">>> ", PythonWait)
        Shell.WriteLine("txt = ftrobopy.ftrobopy('localhost', 65000)")
        ConnectTXT = ConnectTXT & Shell.Expect(">>> ", PythonWait)

        Sessions(Session) = Client
        Shells(Session) = Shell
    End Function

    Public Shared Function RemoteHostname(Session As Integer) As String
        RemoteHostname = Sessions(Session).RunCommand("hostname").Result.Trim()
    End Function

    Public Shared Function CloseTXT(Session As Integer) As String
        If Not Sessions.ContainsKey(Session) Then Return ""

        Try
            Shells(Session).WriteLine("exit()")
            Shells(Session).Dispose()
            Sessions(Session).Disconnect()
            Sessions(Session).Dispose()
            CloseTXT = "closed"
        Catch ex As Exception
            CloseTXT = ex.Message
        End Try
        Shells.Remove(Session)
        Sessions.Remove(Session)
    End Function

End Class
