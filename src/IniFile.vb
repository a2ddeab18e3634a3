Imports System.IO

''' <summary>
''' Reads and writes a file of [section] lines, each followed by its key=value lines.
''' </summary>
Public Class IniFile
    ''' <summary>
    ''' Path of the file; nothing is cached, so each call rereads the file from disk, and each
    ''' WriteString rewrites all of it.
    ''' </summary>
    Private ReadOnly Ruta As String

    Public Sub New(ByVal _Ruta As String)
        Ruta = _Ruta
    End Sub

    Private Function Leer() As List(Of String)
        ' A missing file reads as no lines, so GetString gives its default and WriteString creates
        ' the file with a new section.
        If Not File.Exists(Ruta) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(Ruta, Text.Encoding.Default))
    End Function

    ' Index of the line of Key in Section, or -1; Fin is the line after the section's last one (-1: no section).
    Private Function Buscar(ByVal Lineas As List(Of String), ByVal Section As String, ByVal Key As String, ByRef Fin As Integer) As Integer
        Dim Dentro As Boolean = False
        Fin = -1
        For i = 0 To Lineas.Count - 1
            Dim Linea As String = Lineas(i).Trim
            If Linea.StartsWith("[") AndAlso Linea.EndsWith("]") Then
                ' Section names are compared trimmed and ignoring case. A repeated header turns
                ' Dentro on again, so Fin ends in the last copy, while the key is taken from the
                ' first line in any copy that holds it.
                Dentro = String.Equals(Linea.Substring(1, Linea.Length - 2).Trim, Section.Trim, StringComparison.OrdinalIgnoreCase)
                If Dentro Then Fin = i + 1
            ElseIf Dentro Then
                ' Blank lines do not move Fin. For the lines [A], x=1 and a blank line, Fin is 2,
                ' so a new key goes before the blank line.
                If Linea <> "" Then Fin = i + 1
                Dim Igual As Integer = Linea.IndexOf("="c)
                If Igual > 0 AndAlso String.Equals(Linea.Substring(0, Igual).Trim, Key, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function

    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal [Default] As String) As String
        Dim Lineas As List(Of String) = Leer()
        Dim Linea As Integer = Buscar(Lineas, Section, Key, Nothing)
        If Linea < 0 Then Return [Default]
        ' The value is the raw text after the first '=', spaces kept: the line " k = v" gives "
        ' v".
        Return Lineas(Linea).Substring(Lineas(Linea).IndexOf("="c) + 1)
    End Function

    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim Lineas As List(Of String) = Leer()
        Dim Fin As Integer
        Dim Linea As Integer = Buscar(Lineas, Section, Key, Fin)
        If Linea >= 0 Then
            Lineas(Linea) = Key & "=" & Value
        ElseIf Fin >= 0 Then
            Lineas.Insert(Fin, Key & "=" & Value)
        Else
            Lineas.Add("[" & Section & "]")
            Lineas.Add(Key & "=" & Value)
        End If
        File.WriteAllLines(Ruta, Lineas, Text.Encoding.Default)
    End Sub
End Class
