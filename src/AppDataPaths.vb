Imports System.IO

''' <summary>
''' The program's data folder and its settings, kept in an INI file of its own.
''' </summary>
Module AppDataPaths

    Private ReadOnly _iniLock As New Object

    ''' <summary>
    ''' The user's application-data folder for the program, with a trailing separator.
    ''' </summary>
    Public ReadOnly Property AppFolder As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "alvono") & Path.DirectorySeparatorChar
        End Get
    End Property

    Private ReadOnly Property IniPath As String
        Get
            Return AppFolder & "settings.ini"
        End Get
    End Property

    Public Sub PrepareDataFolder()
        Directory.CreateDirectory(AppFolder)
    End Sub

    Public Function ReadIniString(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        SyncLock _iniLock
            Dim lines As List(Of String) = ReadIniLines()
            Dim index As Integer = FindKey(lines, section, key)
            If index < 0 Then Return defaultValue
            Return lines(index).Substring(lines(index).IndexOf("="c) + 1)
        End SyncLock
    End Function

    ''' <summary>
    ''' Writes the value under the section and key, adding either when missing.
    ''' </summary>
    Public Sub ReadIniObject(ByVal section As String, ByVal key As String, ByVal value As Object)
        SyncLock _iniLock
            Dim lines As List(Of String) = ReadIniLines()
            Dim text As String = key & "=" & CStr(value).Replace(vbCr, " ").Replace(vbLf, " ")
            Dim index As Integer = FindKey(lines, section, key)
            If index >= 0 Then
                lines(index) = text
            Else
                index = lines.IndexOf("[" & section & "]")
                If index < 0 Then
                    lines.Add("[" & section & "]")
                    lines.Add(text)
                Else
                    lines.Insert(index + 1, text)
                End If
            End If
            PrepareDataFolder()
            File.WriteAllLines(IniPath, lines)
        End SyncLock
    End Sub

    Private Function ReadIniLines() As List(Of String)
        If Not File.Exists(IniPath) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(IniPath))
    End Function

    Private Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As Integer
        Dim inSection As Boolean = False
        For i As Integer = 0 To lines.Count - 1
            Dim line As String = lines(i).Trim()
            If line.StartsWith("[") Then
                inSection = String.Equals(line, "[" & section & "]", StringComparison.OrdinalIgnoreCase)
            ElseIf inSection AndAlso line.StartsWith(key & "=", StringComparison.OrdinalIgnoreCase) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Opens the file with the system's opener. Like the shell call it replaces, it returns a code
    ''' above 32 on success and 2 when the file could not be opened.
    ''' </summary>
    Public Function OpenWithShell(ByVal file As String, ByVal parameters As String, ByVal folder As String) As Long
        Try
            Dim info As New ProcessStartInfo(file, parameters)
            info.UseShellExecute = True
            If folder <> String.Empty Then info.WorkingDirectory = folder
            Process.Start(info)
            Return 33
        Catch ex As Exception
            Return 2
        End Try
    End Function

End Module
