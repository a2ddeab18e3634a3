Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.IO

Module Modulo
    ''' <summary>
    ''' Base folder for relative lookups such as TraerArchivos.
    ''' </summary>
    Public Directorio_Trabajo As String = Application.StartupPath
    ''' <summary>
    ''' Shared across forms; Frm_Login overwrites it on login or cancel.
    ''' </summary>
    Public MiUsuario As New WebService.Usuario
    Public Ws As New WebService.ServicioSoapClient
    ''' <summary>
    ''' Shifts each character by 128: codes below 128 go up and codes above 128 come down. Applying
    ''' it twice restores the text, e.g. "A" (65) becomes Chr(193) and back. Blank or
    ''' whitespace-only input returns a single space.
    ''' </summary>
    Function Encriptar_Decriptar(ByVal Text As String) As String
        Dim Caracter As Integer
        Dim Strng As String
        If Text.Trim = "" Then
            Text = " "
        Else
            Strng = ""

            For Caracter = 1 To Len(Text)
                If Asc(Mid(Text, Caracter, 1)) < 128 Then
                    Strng = Asc(Mid(Text, Caracter, 1)) + 128
                ElseIf Asc(Mid(Text, Caracter, 1)) > 128 Then
                    Strng = Asc(Mid(Text, Caracter, 1)) - 128
                End If

                Mid(Text, Caracter, 1) = Chr(CInt(Strng))
            Next Caracter
        End If
        Return Text
    End Function
    ''' <summary>
    ''' Lists files under Directorio_Trabajo\Directorio with their MD5 hashes, keyed by file name.
    ''' Top-level files come first, then files one level down; deeper folders are not scanned. A
    ''' missing folder returns an empty table with no columns.
    ''' </summary>
    Public Function TraerArchivos(ByVal Directorio As String) As DataTable
        If Not IO.Directory.Exists(Directorio_Trabajo + "\" + Directorio) Then
            Return New DataTable
        Else

            Dim carpeta As IO.DirectoryInfo, ar As IO.FileInfo, dr As DataRow, Columns(0) As DataColumn
            carpeta = New IO.DirectoryInfo(Directorio_Trabajo + "\" + Directorio)
            Dim dt As New DataTable
            dt.Columns.Add("nombre", GetType(String))
            dt.Columns.Add("hash", GetType(String))
            Columns(0) = dt.Columns("nombre")
            dt.PrimaryKey = Columns
            For Each ar In carpeta.GetFiles
                dr = dt.NewRow
                ' Column lookup by name is case-insensitive here, so "Nombre" reaches the "nombre"
                ' column.
                dr("Nombre") = ar.Name
                dr("Hash") = ObtenerHash(ar)
                dt.Rows.Add(dr)
            Next
            For Each fol As DirectoryInfo In carpeta.GetDirectories
                For Each ar In fol.GetFiles
                    ' The name is the primary key, so a name seen earlier is skipped and the first
                    ' copy's hash is kept. Adding the duplicate would raise a constraint error.
                    If dt.Rows.Contains(ar.Name) Then Continue For
                    dr = dt.NewRow
                    dr("Nombre") = ar.Name
                    dr("Hash") = ObtenerHash(ar)
                    dt.Rows.Add(dr)
                Next
            Next
            Return dt
        End If
    End Function

    Private Function ObtenerHash(ByVal ar As FileInfo) As String
        Dim fs1 As New FileStream(ar.FullName, FileMode.Open, FileAccess.Read)
        Return getHash(fs1, New MD5CryptoServiceProvider)
    End Function

    ''' <summary>
    ''' Hashes from the start of the stream and returns uppercase hex, two characters per byte. An
    ''' MD5 hash gives 32 characters. The Finally block restores the position and then closes the
    ''' stream, even if hashing fails.
    ''' </summary>
    Private Function getHash(ByVal fs As FileStream, ByVal hash As HashAlgorithm) As String
        Dim Position = fs.Position
        Try
            fs.Seek(0, SeekOrigin.Begin)
            Dim sb As New Text.StringBuilder()
            For Each b As Byte In hash.ComputeHash(fs)
                sb.Append(b.ToString("X2"))
            Next
            Return sb.ToString()
        Finally
            fs.Seek(Position, SeekOrigin.Begin)
            fs.Close()
        End Try
    End Function
End Module
