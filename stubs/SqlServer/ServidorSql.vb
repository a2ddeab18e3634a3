' Stand-in for SQL Server: a TDS 7.4 listener on 127.0.0.1 that answers what the products' databases are
' asked (PRELOGIN without encryption, LOGIN7 to one of the databases in bases.txt, and the stored
' procedure UTI_Verifica_Version, which gives that database's version). Anything else gets an error.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Module ServidorSql
    Private ReadOnly Versiones As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Intercalacion As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main(ByVal Args() As String)
        Iniciar(If(Args.Length > 0, CInt(Args(0)), 14330), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "bases.txt"))
        Console.WriteLine("SQL Server en 127.0.0.1," & If(Args.Length > 0, Args(0), "14330"))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Iniciar(ByVal Puerto As Integer, ByVal Bases As String)
        For Each Linea As String In File.ReadAllLines(Bases)
            If Linea.Contains("=") Then Versiones(Linea.Split("="c)(0).Trim) = Linea.Split("="c)(1).Trim
        Next
        Dim Oyente As New TcpListener(IPAddress.Loopback, Puerto)
        Oyente.Start()
        Dim Hilo As New Threading.Thread(Sub()
                                             Do
                                                 Dim Cliente As TcpClient = Oyente.AcceptTcpClient()
                                                 Call New Threading.Thread(Sub() Atender(Cliente)) With {.IsBackground = True}.Start()
                                             Loop
                                         End Sub)
        Hilo.IsBackground = True
        Hilo.Start()
    End Sub

    Private Function LeerBytes(ByVal Flujo As Stream, ByVal Cantidad As Integer) As Byte()
        Dim Buffer(Cantidad - 1) As Byte, Leidos As Integer = 0
        While Leidos < Cantidad
            Dim N As Integer = Flujo.Read(Buffer, Leidos, Cantidad - Leidos)
            If N = 0 Then Return Nothing
            Leidos += N
        End While
        Return Buffer
    End Function

    ' One message: its packets up to the one with the end-of-message status bit.
    Private Function LeerMensaje(ByVal Flujo As Stream, ByRef Tipo As Byte) As Byte()
        Dim Mensaje As New MemoryStream
        Do
            Dim Cabecera As Byte() = LeerBytes(Flujo, 8)
            If Cabecera Is Nothing Then Return Nothing
            Tipo = Cabecera(0)
            Dim Cuerpo As Byte() = LeerBytes(Flujo, (CInt(Cabecera(2)) << 8 Or Cabecera(3)) - 8)
            If Cuerpo Is Nothing Then Return Nothing
            Mensaje.Write(Cuerpo, 0, Cuerpo.Length)
            If (Cabecera(1) And 1) = 1 Then Return Mensaje.ToArray
        Loop
    End Function

    Private Sub Atender(ByVal Cliente As TcpClient)
        Dim Base As String = ""
        Using Cliente
            Dim Flujo As NetworkStream = Cliente.GetStream()
            Do
                Dim Tipo As Byte
                Dim Pedido As Byte() = LeerMensaje(Flujo, Tipo)
                If Pedido Is Nothing Then Exit Do
                Dim Respuesta As New MemoryStream
                Dim W As New BinaryWriter(Respuesta, Encoding.Unicode)
                Select Case Tipo
                    Case &H12 ' PRELOGIN: version, encryption not supported, instance ok, no MARS
                        W.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 15, 0, 7, &HD0, 0, 0, 2, 0, 0})
                    Case &H10 ' LOGIN7
                        Base = Encoding.Unicode.GetString(Pedido, BitConverter.ToUInt16(Pedido, 68), 2 * BitConverter.ToUInt16(Pedido, 70))
                        ' Only the database name is checked here, and any user and password are
                        ' accepted; SQL Server verifies the login.
                        If Versiones.ContainsKey(Base) Then
                            CambioEntorno(W, 1, Base)
                            W.Write(CByte(&HE3)) : W.Write(CUShort(8)) : W.Write(CByte(7)) : W.Write(CByte(5)) : W.Write(Intercalacion) : W.Write(CByte(0))
                            CambioEntorno(W, 4, BitConverter.ToUInt32(Pedido, 8).ToString)
                            W.Write(CByte(&HAD)) : W.Write(CUShort(10 + 2 * "SQL Server".Length)) : W.Write(CByte(1)) : W.Write(New Byte() {&H74, 0, 0, 4})
                            CadenaCorta(W, "SQL Server") : W.Write(New Byte() {15, 0, 7, &HD0})
                            Fin(W, &HFD, 0, 0)
                        Else
                            Fallo(W, 4060, "Cannot open database """ & Base & """ requested by the login.")
                        End If
                    Case &H3 ' RPC: ALL_HEADERS, then the procedure's name
                        Dim Inicio As Integer = BitConverter.ToInt32(Pedido, 0)
                        Dim Largo As Integer = BitConverter.ToUInt16(Pedido, Inicio)
                        ' A length of FFFF means the procedure is given by number, which SQL
                        ' Server runs; this stub leaves the name empty and answers error 2812.
                        Dim Procedimiento As String = If(Largo = &HFFFF, "", Encoding.Unicode.GetString(Pedido, Inicio + 2, 2 * Largo))
                        If Procedimiento.Split("."c).Last.Trim("["c, "]"c) = "UTI_Verifica_Version" Then
                            W.Write(CByte(&H81)) : W.Write(CUShort(1)) : W.Write(0UI) : W.Write(CUShort(1))
                            W.Write(CByte(&HE7)) : W.Write(CUShort(100)) : W.Write(Intercalacion) : CadenaCorta(W, "Version")
                            W.Write(CByte(&HD1)) : W.Write(CUShort(2 * Versiones(Base).Length)) : W.Write(Versiones(Base).ToCharArray)
                            Fin(W, &HFF, &H10, 1)
                            W.Write(CByte(&H79)) : W.Write(0)
                            Fin(W, &HFE, 0, 0)
                        Else
                            Fallo(W, 2812, "Could not find stored procedure '" & Procedimiento & "'.")
                        End If
                    Case Else
                        Fallo(W, 40000, "The stand-in answers only UTI_Verifica_Version.")
                End Select
                W.Flush()
                Dim Cuerpo As Byte() = Respuesta.ToArray
                Dim Cabecera As Byte() = {4, 1, CByte((Cuerpo.Length + 8) >> 8), CByte((Cuerpo.Length + 8) And &HFF), 0, 0, 1, 0}
                Flujo.Write(Cabecera, 0, 8)
                Flujo.Write(Cuerpo, 0, Cuerpo.Length)
            Loop
        End Using
    End Sub

    Private Sub CadenaCorta(ByVal W As BinaryWriter, ByVal Texto As String)
        W.Write(CByte(Texto.Length)) : W.Write(Texto.ToCharArray)
    End Sub

    Private Sub CambioEntorno(ByVal W As BinaryWriter, ByVal Tipo As Byte, ByVal Valor As String)
        W.Write(CByte(&HE3)) : W.Write(CUShort(3 + 2 * Valor.Length)) : W.Write(Tipo) : CadenaCorta(W, Valor) : W.Write(CByte(0))
    End Sub

    Private Sub Fin(ByVal W As BinaryWriter, ByVal Token As Byte, ByVal Estado As UShort, ByVal Filas As ULong)
        W.Write(Token) : W.Write(Estado) : W.Write(CUShort(0)) : W.Write(Filas)
    End Sub

    Private Sub Fallo(ByVal W As BinaryWriter, ByVal Numero As Integer, ByVal Mensaje As String)
        W.Write(CByte(&HAA)) : W.Write(CUShort(2 * Mensaje.Length + 2 * "SQL Server".Length + 14)) : W.Write(Numero) : W.Write(CByte(1)) : W.Write(CByte(16))
        W.Write(CUShort(Mensaje.Length)) : W.Write(Mensaje.ToCharArray) : CadenaCorta(W, "SQL Server") : W.Write(CByte(0)) : W.Write(0)
        Fin(W, &HFD, 2, 0)
    End Sub
End Module
