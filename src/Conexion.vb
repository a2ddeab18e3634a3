Imports System.IO
Imports System.Reflection

Module Conexion

#Region "Funciones Privadas"

    ''' <summary>
    ''' Resolves which section of conexiones.ini to use. The special name "Predeterminada" becomes
    ''' the first section whose Predeterminada key trims to "1". Any other name is returned
    ''' unchanged, and so is "Predeterminada" when no section is marked or the file is missing.
    ''' </summary>
    Private Function Leer_Ini(ByVal _Nombre_Conexion As String, ByVal _Directorio_de_Trabajo As String) As String
        Dim BD, Ip_Servidor, Password, User, Tipo_Conexion As String
        If File.Exists(_Directorio_de_Trabajo + "\conexiones.ini") Then
            Dim Ini As New IniFile(_Directorio_de_Trabajo + "\conexiones.ini")

            If _Nombre_Conexion = "Predeterminada" Then
                Dim Lista As ArrayList
                Dim Opts As String
                ' The section order follows the file order from Traer_Nombre_Conexion, so the
                ' first marked section wins if several carry "1".
                Lista = Traer_Nombre_Conexion(_Directorio_de_Trabajo)
                For i = 0 To Lista.Count - 1
                    Opts = Ini.GetString(Lista(i), "Predeterminada", "(none)")
                    If Trim(Opts) = "1" Then
                        _Nombre_Conexion = Lista(i)
                        Exit For
                    End If
                Next
            End If

            ' Missing keys come back as the "(none)" default rather than Nothing, and the checks
            ' below compare against that marker.
            User = Ini.GetString(_Nombre_Conexion, "User", "(none)")
            Password = Encriptar_Decriptar(Ini.GetString(_Nombre_Conexion, "Password", "(none)"))
            Tipo_Conexion = Ini.GetString(_Nombre_Conexion, "TipoConex", "(none)")
            BD = Ini.GetString(_Nombre_Conexion, "BD", "(none)")
            Ip_Servidor = Ini.GetString(_Nombre_Conexion, "IPservidor", "(none)")

            Dim resultado As Boolean
            resultado = True

            If User <> "(none)" Then
            Else
                resultado = False
            End If
            If Password <> "(none)" Then
            Else
            End If
            If Tipo_Conexion <> "(none)" Then
            Else
            End If
            If BD <> "(none)" Then
            Else
                ' A missing BD or IPservidor only counts against the section when TipoConex is
                ' "0".
                If Tipo_Conexion = "0" Then
                    resultado = False
                End If
            End If

            If Ip_Servidor <> "(none)" Then
            Else
                If Tipo_Conexion = "0" Then
                    resultado = False
                End If
            End If
        Else
        End If

        ' The key values read above do not affect the return value, only the resolved section name
        ' does.
        Return _Nombre_Conexion
    End Function

#End Region

    ''' <summary>
    ''' Lists section names in file order. Any line whose first character is "[" loses its first and
    ''' last characters, so "[Central]" gives "Central". A missing file yields an empty list rather
    ''' than an error.
    ''' </summary>
    Public Function Traer_Nombre_Conexion(ByVal _Directorio_de_Trabajo As String) As ArrayList
        Dim Vec As New ArrayList
        If Not File.Exists(_Directorio_de_Trabajo + "\conexiones.ini") Then
            Return Vec
        Else
            Dim fo As New StreamReader(_Directorio_de_Trabajo + "\conexiones.ini")
            Dim cadena As String
            Do While fo.Peek <> -1
                cadena = fo.ReadLine()
                If Mid(cadena, 1, 1) = "[" Then
                    Vec.Add(Mid(cadena, 2, cadena.Length - 2))
                End If
            Loop
            fo.Close()
            Return Vec
        End If
    End Function

    ''' <summary>
    ''' Marks one section as the default. The matching section gets Predeterminada=1 and every other
    ''' listed section gets 0. Both sides are trimmed before comparing, so " Central" matches
    ''' "Central".
    ''' </summary>
    Public Sub Predeterminar(ByVal _Nombre_Conexion As String, ByVal _Directorio_de_Trabajo As String)
        Dim Ini As New IniFile(_Directorio_de_Trabajo + "\conexiones.ini")

        Dim Lista As ArrayList
        Lista = Traer_Nombre_Conexion(_Directorio_de_Trabajo)
        For n = 0 To Lista.Count - 1
            If Trim(Lista(n)) = Trim(_Nombre_Conexion) Then
                Ini.WriteString(Lista(n), "Predeterminada", "1")
            Else
                Ini.WriteString(Lista(n), "Predeterminada", "0")
            End If
        Next

    End Sub
    ''' <summary>
    ''' Returns the first section whose Predeterminada value is exactly "1", with no trimming,
    ''' unlike Leer_Ini. Returns "" when none matches or the file is missing.
    ''' </summary>
    Public Function Conexion_Predeterminada(ByVal _Directorio_de_Trabajo As String) As String
        Dim Ini As New IniFile(_Directorio_de_Trabajo + "\conexiones.ini")

        Dim Lista As ArrayList
        Lista = Traer_Nombre_Conexion(_Directorio_de_Trabajo)
        For n = 0 To Lista.Count - 1
            If Ini.GetString(Lista(n), "Predeterminada", "(none)") = "1" Then
                Return Lista(n)
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Builds a SQL Server connection string from a named section. The stored password is decoded
    ''' first. A missing file gives "". A Nothing name is read as "".
    ''' </summary>
    Public Function Traer_Datos_Conexion(ByVal _Nombre_Conexion As String, ByVal _Directorio_de_Trabajo As String) As String
        Dim BD, Ip_Servidor, Password, User As String
        If Not File.Exists(_Directorio_de_Trabajo + "\conexiones.ini") Then
            Return ""
        Else
            Dim ini As New IniFile(_Directorio_de_Trabajo + "\conexiones.ini")
            If IsNothing(_Nombre_Conexion) Then
                _Nombre_Conexion = ""
            End If
            ' Keys absent from the section are passed on as the literal "(none)" inside the
            ' connection string.
            User = ini.GetString(_Nombre_Conexion, "User", "(none)")
            Password = Encriptar_Decriptar(ini.GetString(_Nombre_Conexion, "Password", "(none)"))
            BD = ini.GetString(_Nombre_Conexion, "BD", "(none)")
            Ip_Servidor = ini.GetString(_Nombre_Conexion, "IPservidor", "(none)")
            Return Construir_Connection_String(Ip_Servidor, BD, User, Password, "FX7_Actualizador")
        End If
    End Function

    ''' <summary>
    ''' Values are concatenated as given with no quoting. Timeout is fixed at 10 seconds and packet
    ''' size at 32768 bytes.
    ''' </summary>
    Private Function Construir_Connection_String(ByVal _Server As String, ByVal _Initial_Catalog As String, ByVal _User As String, ByVal _Password As String, ByVal _App_Name As String) As String
        Return "server=" & _Server & "; initial catalog=" & _Initial_Catalog & "; user id=" & _User & "; password=" & _Password & "; connect timeout = 10; Application Name=" & _App_Name & ";Packet Size=32768"
    End Function

    ''' <summary>
    ''' Writes or overwrites the section with trimmed values and the password stored encoded. It
    ''' then makes this section the default, clearing the flag on the others.
    ''' </summary>
    Public Function Configurar(ByVal _Nombre_Conexion As String,
                               ByVal _User As String,
                               ByVal _Password As String,
                               ByVal _Tipo_Conexion As Object,
                               ByVal _Directorio_de_Trabajo As String,
                               Optional ByVal _BD As String = "",
                               Optional ByVal _Ip_Servidor As String = "") As String
        Dim Msj As String
        Msj = ""
        If Msj = "" Then
            Dim ini As New IniFile(_Directorio_de_Trabajo + "\conexiones.ini")
            ini.WriteString(_Nombre_Conexion, "User", Trim(_User))
            ini.WriteString(_Nombre_Conexion, "Password", Encriptar_Decriptar(Trim(_Password)))
            ini.WriteString(_Nombre_Conexion, "TipoConex", Trim(_Tipo_Conexion))
            ' Omitted optional arguments are written as empty strings, not left absent. Leer_Ini
            ' therefore sees them as present, not "(none)".
            ini.WriteString(_Nombre_Conexion, "IPservidor", Trim(_Ip_Servidor))
            ini.WriteString(_Nombre_Conexion, "BD", Trim(_BD))
            ' Runs after the writes so the new section already exists when Predeterminar rescans
            ' the section list.
            Predeterminar(_Nombre_Conexion, _Directorio_de_Trabajo)
            Return ""
        Else
            Return Msj
        End If
    End Function
End Module
