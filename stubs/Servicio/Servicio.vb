' Stand-in for the SOAP update and licence service (WebService/Reference.vb's ServicioSoap), answering
' SOAP 1.1 over HTTP on 127.0.0.1, and serving the files it lists. Its data: datos/productos.txt and a
' folder of files for each product. It stands in for a licence server too: Login always refuses.
Imports System.Net
Imports System.Security.Cryptography
Imports System.Xml.Serialization

''' <summary>
''' Answers each request on its own background thread, fed by a listener loop that Iniciar starts;
''' Iniciar must set the data folder before any request arrives. A GET is read as a path under
''' /archivos/ and answered with that file's bytes. Any other method is parsed as a SOAP envelope,
''' and the first child of Body names the operation. TraerProductos and TraerArchivos build their
''' tables from productos.txt and the product folders, give each file an MD5 hash and a download
''' address, and serialize the result with XmlSerializer under the tempuri namespace. An exception
''' is written to standard error and answered with status 500.
''' </summary>
Public Module Servicio
    Private Const SOAP As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const TEMPURI As String = "http://tempuri.org/"
    Private Datos As String

    Sub Main(ByVal Args() As String)
        Iniciar(If(Args.Length > 0, CInt(Args(0)), 18085), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos"))
        Console.WriteLine("Servicio en http://127.0.0.1:" & If(Args.Length > 0, Args(0), "18085") & "/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Iniciar(ByVal Puerto As Integer, ByVal _Datos As String)
        Datos = _Datos
        Dim Oyente As New HttpListener
        Oyente.Prefixes.Add("http://127.0.0.1:" & Puerto & "/")
        Oyente.Start()
        Dim Hilo As New Threading.Thread(Sub()
                                             Do
                                                 Dim Ctx As HttpListenerContext = Oyente.GetContext()
                                                 Call New Threading.Thread(Sub() Atender(Ctx)) With {.IsBackground = True}.Start()
                                             Loop
                                         End Sub)
        Hilo.IsBackground = True
        Hilo.Start()
    End Sub

    Private Sub Atender(ByVal Ctx As HttpListenerContext)
        Ctx.Response.KeepAlive = False
        Try
            If Ctx.Request.HttpMethod = "GET" Then
                Dim Archivo As String = Path.Combine(Datos, Uri.UnescapeDataString(Ctx.Request.Url.AbsolutePath.Substring("/archivos/".Length)))
                Dim Bytes As Byte() = File.ReadAllBytes(Archivo)
                Ctx.Response.ContentLength64 = Bytes.Length
                Ctx.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
            Else
                Dim Pedido As New XmlDocument
                Pedido.Load(Ctx.Request.InputStream)
                Dim Operacion As XmlElement = CType(Pedido.GetElementsByTagName("Body", SOAP)(0).FirstChild, XmlElement)
                Dim Base As String = "http://" & Ctx.Request.Url.Authority & "/archivos/"
                Dim Respuesta As New MemoryStream
                Using Escritor As XmlWriter = XmlWriter.Create(Respuesta, New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
                    Escritor.WriteStartElement("s", "Envelope", SOAP)
                    Escritor.WriteStartElement("s", "Body", SOAP)
                    Select Case Operacion.LocalName
                        Case "Login"
                            Escritor.WriteStartElement("LoginResponse", TEMPURI)
                            Escritor.WriteStartElement("LoginResult", TEMPURI)
                            For Each Campo As String In {"p_Id=0", "p_Usuario=", "p_Nombre=", "p_CodigoCliente=", "p_MensajeTexto=", "p_MensajeTipo=Nada", "p_password="}
                                Escritor.WriteElementString(Campo.Split("="c)(0), TEMPURI, Campo.Split("="c)(1))
                            Next
                            Escritor.WriteEndElement()
                        Case "TraerProductos"
                            Escritor.WriteStartElement("TraerProductosResponse", TEMPURI)
                            Escribir(Escritor, "TraerProductosResult", Productos(Valor(Operacion, "Id_cliente"), Nothing))
                        Case "TraerArchivos"
                            Escritor.WriteStartElement("TraerArchivosResponse", TEMPURI)
                            Escribir(Escritor, "TraerArchivosResult", Archivos(Valor(Operacion, "Id_producto"), Base))
                        Case Else
                            Ctx.Response.StatusCode = 500
                            Escritor.WriteStartElement("s", "Fault", SOAP)
                            Escritor.WriteElementString("faultcode", "s:Client")
                            Escritor.WriteElementString("faultstring", "Operacion no disponible: " & Operacion.LocalName)
                    End Select
                End Using
                Ctx.Response.ContentType = "text/xml; charset=utf-8"
                Ctx.Response.ContentLength64 = Respuesta.Length
                Ctx.Response.OutputStream.Write(Respuesta.ToArray, 0, CInt(Respuesta.Length))
            End If
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Ctx.Response.StatusCode = 500
        End Try
        Ctx.Response.Close()
    End Sub

    Private Function Valor(ByVal Operacion As XmlElement, ByVal Nombre As String) As String
        Return Operacion.GetElementsByTagName(Nombre, TEMPURI)(0).InnerText
    End Function

    Private Sub Escribir(ByVal Escritor As XmlWriter, ByVal Elemento As String, ByVal Valor As Object)
        Dim Raiz As New XmlRootAttribute(Elemento) With {.Namespace = TEMPURI}
        Call New XmlSerializer(Valor.GetType, Raiz).Serialize(Escritor, Valor)
    End Sub

    ' datos/productos.txt: cliente;id;Nombre;Descripcion;ejecutable;versionada;Directorio;version
    Private Function Productos(ByVal Cliente As String, ByVal Producto As String) As DataTable
        Dim Tabla As New DataTable("PRODUCTOS")
        Tabla.Columns.Add("id", GetType(Integer))
        For Each Columna As String In {"Nombre", "Descripcion", "ejecutable"}
            Tabla.Columns.Add(Columna, GetType(String))
        Next
        Tabla.Columns.Add("versionada", GetType(Integer))
        Tabla.Columns.Add("Directorio", GetType(String))
        Tabla.Columns.Add("version", GetType(String))
        For Each Linea As String In File.ReadAllLines(Path.Combine(Datos, "productos.txt"))
            Dim Campos As String() = Linea.Split(";"c)
            If Campos.Length = 8 AndAlso (Campos(0) = Cliente OrElse Campos(1) = Producto) Then Tabla.Rows.Add(Campos(1), Campos(2), Campos(3), Campos(4), Campos(5), Campos(6), Campos(7))
        Next
        Return Tabla
    End Function

    Private Function Archivos(ByVal Producto As String, ByVal Base As String) As DataSet
        Dim Conjunto As New DataSet("ARCHIVOS")
        Dim Tabla As DataTable = Conjunto.Tables.Add("ARCHIVOS")
        For Each Columna As String In {"nombre", "hash", "carpeta"}
            Tabla.Columns.Add(Columna, GetType(String))
        Next
        Tabla.Columns.Add("modificacion", GetType(DateTime))
        Tabla.Columns.Add("direccion", GetType(String))
        Dim Version As DataTable = Conjunto.Tables.Add("version")
        Version.Columns.Add("version", GetType(String))
        For Each Fila As DataRow In Productos(Nothing, Producto).Rows
            Dim Directorio As String = Fila("Directorio")
            Version.Rows.Add(Fila("version"))
            For Each Archivo As String In Directory.GetFiles(Path.Combine(Datos, Directorio), "*", SearchOption.AllDirectories)
                Dim Relativo As String = Archivo.Substring(Datos.Length + 1).Replace("\", "/")
                Dim Hash As String
                Using Flujo As FileStream = File.OpenRead(Archivo)
                    Hash = BitConverter.ToString(MD5.Create().ComputeHash(Flujo)).Replace("-", "")
                End Using
                Tabla.Rows.Add(Path.GetFileName(Archivo), Hash, Relativo.Substring(0, Relativo.LastIndexOf("/"c)), File.GetLastWriteTime(Archivo), Base & Relativo)
            Next
        Next
        Conjunto.AcceptChanges() ' as a DataSet filled from a database arrives: its rows unchanged
        Return Conjunto
    End Function
End Module
