Imports System.Text

Module UserResizeModule

    ''' <summary>
    ''' Reads key in [section] of a Windows-style INI file. Names match without regard to case and
    ''' the value is trimmed; a missing file, section or key gives "".
    ''' </summary>
    Public Function IniFile_Read(ByVal FilePath As String, ByVal Section As String, ByVal Key As String) As String
        If Not IO.File.Exists(FilePath) Then Return ""
        Dim InSection As Boolean = False
        For Each sLine As String In IO.File.ReadAllLines(FilePath, Encoding.Default)
            Dim s As String = sLine.Trim()
            If s.StartsWith("[") AndAlso s.EndsWith("]") Then
                InSection = String.Equals(s.Substring(1, s.Length - 2).Trim(), Section, StringComparison.OrdinalIgnoreCase)
            ElseIf InSection AndAlso s.IndexOf("=") > 0 Then
                If String.Equals(s.Substring(0, s.IndexOf("=")).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then
                    Return s.Substring(s.IndexOf("=") + 1).Trim()
                End If
            End If
        Next
        Return ""
    End Function

    ' Drawing is held back by suspending the layout, with no window message, so Mono runs it too.
    Public Sub SuspendDrawing(ByVal Target As Control)
        Target.SuspendLayout()
    End Sub

    Public Sub ResumeDrawing(ByVal Target As Control, ByVal Redraw As Boolean)
        Target.ResumeLayout()
        If Redraw Then Target.Refresh()
    End Sub

End Module
