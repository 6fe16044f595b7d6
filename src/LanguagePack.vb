' Finds language files in the startup folder and loads one of them into shared arrays.
' LoadLanguages lists the available names, and LoadLanguageItems fills Item with text keyed by
' each line's five-character number.
Imports System.IO

Public Class LanguagePack
    Public Shared Item(500) As String
    Public Shared LanguageGrpName(10) As String

    Public Shared Sub LoadLanguages()
        Dim Line As String
        Dim FilePath As String
        Dim IDXPar As Short = 1

        For Each FilePath In Directory.GetFiles(Application.StartupPath)
            Line = Microsoft.VisualBasic.Right(FilePath, Len(FilePath) - Len(Application.StartupPath) - 1)
            If Microsoft.VisualBasic.Left(Line, 25) = "txtAudioManager.Language." Then
                ' Drops the 25-character prefix and the last four characters; for example,
                ' "txtAudioManager.Language.English.par" (36 chars) gives Mid from 26 for 7 chars,
                ' "English".
                Line = Mid(Line, 26, Len(Line) - 29)
                LanguageGrpName(IDXPar) = Line
                ' Slot 0 holds the running count as text, names start at slot 1, and the array
                ' fits ten names.
                LanguageGrpName(0) = IDXPar
                IDXPar = IDXPar + 1
            End If
        Next
    End Sub

    Public Shared Sub LoadLanguageItems(ByVal LanguageName As String)
        Dim Line As String
        Dim FS As StreamReader = New StreamReader(Application.StartupPath & "\txtAudioManager.Language." & LanguageName & ".par")

        Try
            ' Four header lines are skipped, then entries are read until the first empty line or
            ' the end of the file.
            For IDX As Short = 1 To 4
                Line = FS.ReadLine
            Next

            Do
                Line = FS.ReadLine

                If Len(Line) > 0 Then Item(Microsoft.VisualBasic.Left(Line, 5)) = Microsoft.VisualBasic.Right(Line, Len(Line) - 6)
            Loop While Len(Line) <> 0


        Finally

            If Not FS Is Nothing Then
                CType(FS, IDisposable).Dispose()
            End If
        End Try
    End Sub

End Class
