Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The stand-ins started once, a new working folder for each test, and the state that a licence
''' activation leaves behind the check: Modulo.MiUsuario set, the form with the client's products.
''' </summary>
Friend Module Entorno
    Friend ReadOnly Datos As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos")
    Private Iniciados As Boolean

    Function CarpetaNueva() As String
        Dim Carpeta As String = Path.Combine(Path.GetTempPath, "RensaNex_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Carpeta)
        Return Carpeta
    End Function

    Function Activado(Optional ByVal Mensaje As String = "") As Frm_Actualizador
        Net.ServicePointManager.Expect100Continue = False
        If Not Iniciados Then
            Servicio.Iniciar(18085, Datos)
            SqlServer.ServidorSql.Iniciar(14330, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "bases.txt"))
            Iniciados = True
        End If
        Modulo.Directorio_Trabajo = CarpetaNueva()
        Modulo.MiUsuario = New WebService.Usuario With {.p_Id = 1, .p_Usuario = "cliente", .p_password = Modulo.Encriptar_Decriptar("clave"),
                                                        .p_Nombre = "Cliente Uno", .p_CodigoCliente = "C-001", .p_MensajeTexto = Mensaje}
        Dim Frm As New Frm_Actualizador
        ' Under Mono, the HTTP client would hand its continuations to the form's synchronization context
        ' while this thread waits for the answer: the test thread keeps none.
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
        Llamar(Frm, "TraerProductos")
        Return Frm
    End Function

    Function Llamar(ByVal Objeto As Object, ByVal Metodo As String, ParamArray Args() As Object) As Object
        Return Objeto.GetType.GetMethod(Metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Objeto, Args)
    End Function

    ' The product's files as the stand-in serves them, copied into the working folder.
    Sub Copiar(ByVal Producto As String)
        For Each Archivo As String In Directory.GetFiles(Path.Combine(Datos, Producto), "*", SearchOption.AllDirectories)
            Dim Destino As String = Path.Combine(Modulo.Directorio_Trabajo, Archivo.Substring(Datos.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(Destino))
            File.Copy(Archivo, Destino)
        Next
    End Sub

    Sub Buscar(ByVal Frm As Frm_Actualizador, ByVal Producto As String)
        Frm.CB_ComboProductos.SelectedIndex = Frm.CB_ComboProductos.FindStringExact(Producto)
        Llamar(Frm.BT_Actualizar, "OnClick", EventArgs.Empty)
    End Sub

    Function Listados(ByVal Frm As Frm_Actualizador) As String()
        Return Frm.DG_Archivos.Rows.Cast(Of DataGridViewRow).Select(Function(F) CStr(F.Cells("nombre").Value & "=" & F.Cells("estado").Value)).ToArray
    End Function
End Module

''' <summary>Answers each message box that opens while it lives, and keeps their texts.</summary>
Friend Class Respondedor
    Implements IDisposable
    Public ReadOnly Mensajes As New List(Of String)
    Private ReadOnly Respuesta As DialogResult
    Private WithEvents Reloj As New Timer With {.Interval = 100}

    Sub New(ByVal _Respuesta As DialogResult)
        Respuesta = _Respuesta
        Reloj.Start()
    End Sub

    Private Sub Reloj_Tick(sender As Object, e As EventArgs) Handles Reloj.Tick
        For Each Caja As Form In Application.OpenForms.Cast(Of Form).Where(Function(F) F.GetType.Name = "MessageBoxForm").ToList
            Mensajes.Add(Caja.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Caja))
            Caja.DialogResult = Respuesta
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Reloj.Dispose()
    End Sub
End Class
