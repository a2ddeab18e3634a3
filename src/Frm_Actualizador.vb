Imports System
Imports System.Data


Public Class Frm_Actualizador
    ''' <summary>
    ''' Holds the data set returned by Ws.TraerArchivos for the selected product. ProcesarLocales
    ''' prunes and labels its ARCHIVOS table, which VIEW then exposes to the grid.
    ''' </summary>
    Private DST As DataSet
    Dim VIEW As DataView
    ''' <summary>
    ''' Products table from TraerProductos, keyed on "id" there, so Procesar, DescargaProgreso,
    ''' TraerVersion and CreateShortcut can look up the combo's SelectedValue with Rows.Find.
    ''' </summary>
    Dim Dt As New DataTable

    ''' <summary>
    ''' Downloads the listed files, rewrites the saved credentials and clears both bars. It then
    ''' reruns Procesar so the grid is rebuilt against the files now on disk.
    ''' </summary>
    Private Sub BT_Descargar_Click(sender As Object, e As EventArgs) Handles BT_Descargar.Click
        Call Descargar()
        Call GuardarCredenciales()
        P_Progreso.Value = 0
        P_ProgresoArchivo.Value = 0
        BT_Actualizar_Click(Nothing, Nothing)
    End Sub

    Private Sub BT_Descargar_MouseHover(sender As Object, e As EventArgs) Handles BT_Descargar.MouseHover
        BT_Descargar.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Bold)
        ' While the button reads "Detener" its image is left as is; otherwise hovering swaps in
        ' the active icon.
        If BT_Descargar.Text = "Detener" Then
        Else
            BT_Descargar.Image = My.Resources.icono_bajar_on
        End If
    End Sub

    Private Sub BT_Descargar_MouseLeave(sender As Object, e As EventArgs) Handles BT_Descargar.MouseLeave
        BT_Descargar.Font = New Font("Microsoft Sans Serif", 8.25)
        If BT_Descargar.Text = "Detener" Then
        Else
            BT_Descargar.Image = My.Resources.icono_bajar_off
        End If
    End Sub
    Private Sub BT_Actualizar_Click(sender As Object, e As EventArgs) Handles BT_Actualizar.Click

        Call Procesar()

    End Sub

    ''' <summary>
    ''' Licencia.sys holds two Chr(13)-separated lines, "[Usuario]=..." and "[Password]=...", which
    ''' the Load handler splits on the same character. WriteAllText is called in append mode, so the
    ''' Delete beforehand keeps only one pair in the file.
    ''' </summary>
    Private Sub GuardarCredenciales()
        System.IO.File.Delete(Modulo.Directorio_Trabajo & "\Licencia.sys")
        Dim _Dato As String = ""
        _Dato = "[Usuario]=" & MiUsuario.p_Usuario & Chr(13)
        _Dato = _Dato & "[Password]=" & MiUsuario.p_password & Chr(13)
        My.Computer.FileSystem.WriteAllText(Directorio_Trabajo & "\Licencia.sys", _Dato, True)
    End Sub

    ''' <summary>
    ''' Builds the file list for the selected product: it closes the running program if needed, asks
    ''' the service for files, marks each against the local copies and binds the result to the grid.
    ''' </summary>
    Private Sub Procesar()

        ' Nothing is done when the selected value is not a key in Dt, for example when no product
        ' is selected.
        If Not Dt.Rows.Contains(CB_ComboProductos.SelectedValue) Then
            Exit Sub
        End If

        ' GetProcessesByName takes names without an extension, so "Sistema.exe" becomes "SISTEMA".
        Dim _Ejecutable As String = Dt.Rows.Find(CB_ComboProductos.SelectedValue).Item("ejecutable").ToString.Replace(".exe", "").ToUpper
        Dim arr As ArrayList = ProcesosAbiertos(_Ejecutable)

        ' If the user declines, or the program is still found after the kill attempt, the file
        ' list is not fetched.
        If arr.Count > 0 Then
            If MsgBox("La aplicacion esta ejecutandose.¿Desea Cerrar " + CB_ComboProductos.Text + " ?", MsgBoxStyle.YesNo, "Actulizador PELLAVIO") = MsgBoxResult.Yes Then
                CierreRecursivo(arr)
                If ProcesosAbiertos(_Ejecutable).Count > 0 Then
                    MsgBox("No se pudo Cerrar la Aplicacion", MsgBoxStyle.Critical, "Actulizador PELLAVIO")
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        Dim _Version As String = ""

        ' For versioned products the local database version is read and sent to the service;
        ' otherwise an empty version is sent.
        If Dt.Rows.Find(CB_ComboProductos.SelectedValue).Item("versionada") = 1 Then
            _Version = TraerVersion()
            LB_Version.Text = "Version: " & _Version
            LB_Version.Visible = True
        Else
            LB_Version.Visible = False
        End If

        Me.DST = Modulo.Ws.TraerArchivos(CB_ComboProductos.SelectedValue, _Version)
        Call ProcesarProductos()

        Dim _Ver As Integer = 0

        ' When no local version was sent, a one-row "Version" table with a non-empty first cell in
        ' the reply supplies the label instead.
        If DST.Tables.Contains("Version") AndAlso _Version = "" AndAlso DST.Tables("version").Rows.Count = 1 AndAlso DST.Tables("version").Rows(0).Item(0) <> "" Then
            _Ver = 1
        End If

        If _Ver Then
            LB_Version.Text = "Version: " & DST.Tables("version").Rows(0).Item(0)
            LB_Version.Visible = True
        End If


        ' These columns stay in the bound table because DescargaProgreso reads carpeta and
        ' direccion from the grid cells; they are only hidden from view.
        DG_Archivos.Columns("hash").Visible = False
        DG_Archivos.Columns("carpeta").Visible = False
        DG_Archivos.Columns("modificacion").Visible = False
        DG_Archivos.Columns("direccion").Visible = False

        DG_Archivos.Columns("nombre").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Download is enabled only when the compared list still has rows to fetch.
        If DG_Archivos.RowCount = 0 Then
            BT_Descargar.Enabled = False
        Else
            BT_Descargar.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Shows the user's pending message, if any, and returns True only when its type is Bloqueo.
    ''' The Load handler ignores the result.
    ''' </summary>
    Private Function Procesar_Mensajes() As Boolean
        Dim _Proceso As Boolean = False

        If MiUsuario.p_MensajeTexto.Length > 0 Then

            MsgBox(MiUsuario.p_MensajeTexto)
            If MiUsuario.p_MensajeTipo = WebService.Pendientes.Bloqueo Then
                _Proceso = True
            End If
        End If
        Return _Proceso
    End Function

    Private Sub ProcesarProductos()

        ' The Estado column must exist before ProcesarLocales writes into it. DataTable column
        ' lookup ignores case, so later uses of "estado" reach it.
        DST.Tables("ARCHIVOS").Columns.Add("Estado")
        VIEW = New DataView(DST.Tables("ARCHIVOS"))

        'Agregar Columna que determiina si descargar o actualizar o se mantiene
        Call ProcesarLocales()

        If VIEW.ToTable.Rows.Count = 0 Then BT_Descargar.Enabled = False

        DG_Archivos.DataSource = VIEW

    End Sub

    ''' <summary>
    ''' Stops when no file list has been loaded, or when no row's CARPETA contains the product's
    ''' display text (LIKE '%text%').
    ''' </summary>
    Private Sub Descargar()

        If IsNothing(Me.DST) OrElse Not Me.DST.Tables.Contains("archivos") Then
            Exit Sub
        End If

        Dim lista As DataRow()

        lista = DST.Tables("archivos").Select("CARPETA like '%" & CB_ComboProductos.Text & "%'")

        If lista.Length = 0 Then
            Exit Sub
        End If

        ' DescargaProgreso later resets this maximum from the grid's row count.
        P_Progreso.Maximum = lista.Length - 1
        P_Progreso.Minimum = 0

        ' The download runs on the UI thread, so the refresh button is disabled and a wait cursor
        ' shown until it returns.
        BT_Actualizar.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        Call DescargaProgreso()

        Me.Cursor = Cursors.Default
        BT_Actualizar.Enabled = True
        LB_Velocidad.Text = ""
        LB_TiempoRestante.Text = ""
    End Sub

    ''' <summary>
    ''' Walks every grid row, which holds only files marked Descargar or Actualizar. Each file is
    ''' streamed from its "direccion" URL to Directorio_Trabajo/carpeta/nombre, refreshing controls
    ''' by hand between blocks.
    ''' </summary>
    Private Sub DescargaProgreso()

        P_Progreso.Maximum = DG_Archivos.Rows.Count - 1
        P_Progreso.Minimum = 0

        Dim ejecutable As String = ""

        ' The product's executable name is compared with each file name to decide which file gets
        ' a desktop shortcut.
        If Dt.Rows.Contains(CB_ComboProductos.SelectedValue) Then
            ejecutable = Dt.Rows.Find(CB_ComboProductos.SelectedValue).Item("ejecutable")
        End If


        For Each Row As DataGridViewRow In DG_Archivos.Rows

            Dim peticion As System.Net.HttpWebRequest
            Dim respuesta As System.Net.HttpWebResponse

            ' Both the folder and the full file path must resolve inside the working directory. A
            ' carpeta such as "..\x" resolves outside it, so the row is marked Error, skipped, and
            ' still counted in the progress bar.
            If Not RutaDentroDe(Directorio_Trabajo & "/", Directorio_Trabajo & "/" & Row.Cells("carpeta").Value & "/") OrElse _
               Not RutaDentroDe(Directorio_Trabajo & "/", Directorio_Trabajo & "/" & Row.Cells("carpeta").Value & "/" & Row.Cells("nombre").Value) Then
                Row.Cells("estado").Value = "Error"
                P_Progreso.Increment(1)
                Continue For
            End If

            ' A failure creating the request or getting the response ends the whole loop, so later
            ' rows are left unprocessed.
            Try
                peticion = System.Net.WebRequest.Create(Row.Cells("direccion").Value)
                respuesta = peticion.GetResponse
            Catch ex As Exception
                MsgBox("Error en la descargar")
                Exit Sub
            End Try


            If Not IO.Directory.Exists(Directorio_Trabajo & "/" & Row.Cells("carpeta").Value & "/") Then
                IO.Directory.CreateDirectory(Directorio_Trabajo & "/" & Row.Cells("carpeta").Value & "/")
            End If

            Dim tamano As Long = respuesta.ContentLength
            Dim fs As IO.FileStream
            ' FileMode.Create truncates any existing file of that name before writing.
            fs = New IO.FileStream(Directorio_Trabajo & "/" & Row.Cells("carpeta").Value & "/" & Row.Cells("nombre").Value, IO.FileMode.Create)

            P_ProgresoArchivo.Maximum = tamano
            P_ProgresoArchivo.Minimum = 0
            Dim _Progreso As Long = 0
            Dim crn As New Stopwatch
            Dim VelActual As Decimal = -1
            Dim TiempoRestante As Decimal = -1
            Dim _Contador As Integer = 0
            Row.Cells("estado").Value = "Descargando"
            DG_Archivos.Refresh()
            Row.Cells("estado").Selected = True
            ' Each pass reads up to 20480 bytes. The status text cycles "Descargando." to
            ' "Descargando..." and resets when a fourth dot appears.
            Do
                Row.Cells("estado").Value &= "."
                If Row.Cells("estado").Value.ToString.Contains("....") Then
                    Row.Cells("estado").Value = "Descargando"
                End If

                DG_Archivos.Refresh()
                ' The stopwatch accumulates only the read-and-write time of blocks and is reset
                ' every five blocks.
                crn.Start()
                Dim buffer(20480) As Byte
                Dim tamanoBloque As Integer
                tamanoBloque = respuesta.GetResponseStream.Read(buffer, 0, 20480)
                _Progreso = _Progreso + tamanoBloque

                P_ProgresoArchivo.Value = _Progreso
                ' A zero-byte read marks the end of the stream; the bar has already been updated
                ' with the final total.
                If tamanoBloque = 0 Then Exit Do

                fs.Write(buffer, 0, tamanoBloque)
                crn.Stop()
                _Contador = _Contador + 1

                If _Contador >= 5 Then

                    If crn.ElapsedMilliseconds = 0 Then
                        VelActual = -1
                        TiempoRestante = -1
                    Else
                        ' The speed assumes five full blocks: five in 0.5 s gives 102400 / 0.5 =
                        ' 204800 B/s, shown as 200 KB/s. TiempoRestante takes the elapsed seconds
                        ' of that five-block window.
                        VelActual = (20480 * _Contador / (crn.ElapsedMilliseconds / 1000))
                        TiempoRestante = (crn.ElapsedMilliseconds / 1000)
                    End If
                    crn.Reset()
                    _Contador = 0
                End If

                If VelActual = -1 Then
                    LB_Velocidad.Text = "Velocidad De Descarga: No Registrada"
                ElseIf IsNumeric(VelActual / 1024) Then
                    LB_Velocidad.Text = "Velocidad De Descarga: " & FormatNumber(VelActual / 1024, 0) & " KB/s"
                Else
                    LB_Velocidad.Text = "Velocidad De Descarga: No Registrada"
                End If

                If TiempoRestante = -1 Then
                    LB_TiempoRestante.Text = "Tiempo De Descarga: No Registrada"
                ElseIf IsNumeric(TiempoRestante / 60) Then
                    ' For 75.4 s, Minutos is 1 and Segundos is 15, shown through Ceros as "01:15".
                    Dim Minutos As Double = Math.Floor(TiempoRestante / 60)
                    Dim Segundos As Integer = CInt(Math.Floor(TiempoRestante - Minutos * 60))
                    LB_TiempoRestante.Text = "Tiempo De Descarga: " & Ceros(Minutos, 2) & ":" & Ceros(Segundos, 2)
                Else
                    LB_TiempoRestante.Text = "Tiempo De Descarga: No Registrada"
                End If

                LB_Velocidad.Refresh()
            Loop
            respuesta.GetResponseStream.Close()
            fs.Close()
            Row.Cells("estado").Value = "OK"

            ' Case-insensitive match against the product's executable name decides whether a
            ' desktop shortcut is made.
            If Row.Cells("nombre").Value.ToString.ToUpper = ejecutable.ToString.ToUpper Then
                Call CreateShortcut(Directorio_Trabajo & "/" & Row.Cells("carpeta").Value & "/" & Row.Cells("nombre").Value, Row.Cells("nombre").Value)
            End If

            DG_Archivos.Update()
            DG_Archivos.Refresh()
            Me.Refresh()
            P_Progreso.Increment(1)

            Row.Cells("estado").Selected = False
            ' Scrolls the grid so the row just finished stays in view.
            DG_Archivos.FirstDisplayedScrollingRowIndex = Row.Index

        Next

    End Sub

    ''' <summary>
    ''' Checks with GetFullPath, which resolves ".." and separators, whether Ruta lies under Base.
    ''' For example, C:\App\..\Other resolves to C:\Other\, which does not start with C:\App\.
    ''' Trailing separators are added so that C:\AppX\ does not pass for C:\App\. Any exception,
    ''' such as invalid path characters, yields False.
    ''' </summary>
    Private Function RutaDentroDe(ByVal Base As String, ByVal Ruta As String) As Boolean
        Try
            Dim _Base As String = IO.Path.GetFullPath(Base)
            If Not _Base.EndsWith(IO.Path.DirectorySeparatorChar.ToString) Then _Base &= IO.Path.DirectorySeparatorChar
            Dim _Ruta As String = IO.Path.GetFullPath(Ruta)
            If Not _Ruta.EndsWith(IO.Path.DirectorySeparatorChar.ToString) Then _Ruta &= IO.Path.DirectorySeparatorChar
            Return _Ruta.StartsWith(_Base, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Setting the primary key on "id" is what makes Rows.Contains and Rows.Find work on Dt. The
    ''' combo shows Nombre and returns id as SelectedValue.
    ''' </summary>
    Private Sub TraerProductos()
        Dt = Modulo.Ws.TraerProductos(MiUsuario.p_Id)

        Dim _Key(0) As DataColumn
        _Key(0) = Dt.Columns("id")
        Dt.PrimaryKey = _Key

        CB_ComboProductos.DataSource = Dt

        CB_ComboProductos.DisplayMember = "Nombre"
        CB_ComboProductos.ValueMember = "id"
        CB_ComboProductos.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    ''' <summary>
    ''' Labels each server file: when the local folder is empty, everything is "Descargar".
    ''' Otherwise a file present with a different hash becomes "Actualizar", a matching hash removes
    ''' the row, and a missing file becomes "Descargar".
    ''' </summary>
    Private Sub ProcesarLocales()
        Dim Producto As Object

        Producto = CB_ComboProductos.SelectedItem

        ' With a DataTable as data source, SelectedItem is a DataRowView indexed here late-bound
        ' by column name.
        Dim Directorio As String = Producto("Directorio")
        Dim _ArchivosNuevos As Boolean = False

        Dim ArchivosLocales As DataTable = TraerArchivos(Directorio)

        If ArchivosLocales.Rows.Count = 0 Then
            _ArchivosNuevos = True
        End If

        Dim Rango As Long = DST.Tables("archivos").Rows.Count()

        ' Rango is fixed before the loop, so after RemoveAt, N -= 1 revisits the index that now
        ' holds the next row, and the Count > N test skips the surplus passes. With 3 rows where
        ' row 0 matches, N returns to 0 for the former row 1, and N = 2 is skipped once Count is
        ' 2.
        For N As Integer = 0 To Rango - 1

            If DST.Tables("archivos").Rows.Count > 0 And DST.Tables("archivos").Rows.Count > N Then
                If _ArchivosNuevos Then
                    DST.Tables("archivos").Rows(N).Item("estado") = "Descargar"
                Else
                    If ArchivosLocales.Rows.Contains(DST.Tables("archivos").Rows(N).Item("nombre")) Then
                        If ArchivosLocales.Rows.Find(DST.Tables("archivos").Rows(N).Item("nombre")).Item("hash") <> DST.Tables("archivos").Rows(N).Item("hash") Then
                            DST.Tables("archivos").Rows(N).Item("estado") = "Actualizar"
                        Else
                            DST.Tables("archivos").Rows.RemoveAt(N)
                            N -= 1
                        End If
                    Else
                        DST.Tables("archivos").Rows(N).Item("estado") = "Descargar"
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Either opens the login form when no saved credentials exist, or logs in with those in
    ''' Licencia.sys. Only with a nonzero user id does it load the products and show pending
    ''' messages.
    ''' </summary>
    Private Sub Frm_Actualizador_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        System.Net.ServicePointManager.Expect100Continue = False

        ' Turns off the runtime check against touching controls from other threads.
        Me.CheckForIllegalCrossThreadCalls = False


        If Not System.IO.File.Exists(Modulo.Directorio_Trabajo & "\Licencia.sys") Then
            Dim frm As New Frm_Login
            Me.AddOwnedForm(frm)
            Me.Show()
            Call frm.Iniciar()
        Else

            Dim _Usuario As String = ""
            Dim _Password As String = ""
            Dim _Archivo As String = My.Computer.FileSystem.ReadAllText(Modulo.Directorio_Trabajo & "\Licencia.sys")
            ' Splits on Chr(13) as GuardarCredenciales writes. Lines without a marker are ignored,
            ' and a missing marker leaves that value empty.
            Dim _Linea As String() = _Archivo.Split(Chr(13))
            For i = 0 To _Linea.Length - 1
                Dim Dato As String = _Linea(i)

                If Dato.Contains("[Usuario]") Then
                    _Usuario = Dato.Replace("[Usuario]=", "")
                End If

                If Dato.Contains("[Password]") Then
                    _Password = Dato.Replace("[Password]=", "")
                End If
            Next

            Modulo.MiUsuario = Modulo.Ws.Login(_Usuario, _Password)

        End If

        ' With no user or an id of 0, the saved file is deleted so the next start shows the login,
        ' and the application exits.
        If IsNothing(Modulo.MiUsuario) OrElse Not Modulo.MiUsuario.p_Id <> 0 Then
            System.IO.File.Delete(Modulo.Directorio_Trabajo & "\Licencia.sys")
            Application.Exit()
            Exit Sub
        End If

        Me.Show()

        LB_Cliente.Text = Modulo.MiUsuario.p_Nombre
        lb_CodCliente.Text = Modulo.MiUsuario.p_CodigoCliente
        TraerProductos()
        Me.Show()

        Call Procesar_Mensajes()

    End Sub
    ''' <summary>
    ''' Pads _Entrada with zeros to _Largo characters, on the left by default, and keeps only the
    ''' rightmost _Largo characters when it is longer. So Ceros("7",2) gives "07", Ceros("123",2)
    ''' gives "23", and with _Izquierda False, "7" gives "70".
    ''' </summary>
    Public Function Ceros(ByVal _Entrada As String, ByVal _Largo As Integer, Optional ByVal _Izquierda As Boolean = True) As String
        Dim Salida As String = ""

        If _Entrada.Length >= _Largo Then
            Salida = _Entrada.Substring(_Entrada.Length - _Largo, _Largo)
        Else
            For i = 1 To _Largo - _Entrada.Length
                Salida = Salida + "0"
            Next
            If _Izquierda Then
                Salida = Salida + _Entrada
            Else
                Salida = _Entrada + Salida
            End If
        End If

        Return Salida
    End Function
    ''' <summary>
    ''' Returns "" when the product is missing or not versioned. Otherwise it opens the product's
    ''' database through Conexion, runs UTI_Verifica_Version and takes the first row's Version; any
    ''' exception is swallowed, leaving "".
    ''' </summary>
    Private Function TraerVersion() As String
        Dim _Version As String = ""
        Dim SEL As DataRow

        SEL = Dt.Rows.Find(CB_ComboProductos.SelectedValue)

        If IsNothing(SEL) Then Return ""
        If SEL("Versionada") = 0 Then Return ""

        Dim Cnx As New SqlClient.SqlConnection(Conexion.Traer_Datos_Conexion(Conexion.Conexion_Predeterminada(Directorio_Trabajo & "/" & SEL("Directorio")), Directorio_Trabajo & "/" & SEL("Directorio")))
        Try
            If Cnx.State = ConnectionState.Closed Then Cnx.Open()
            Dim cmd As New SqlClient.SqlCommand("UTI_Verifica_Version", Cnx)
            cmd.CommandType = CommandType.StoredProcedure
            Dim Lector As SqlClient.SqlDataReader = cmd.ExecuteReader
            If Lector.Read Then _Version = Lector("Version")
        Catch ex As Exception
        Finally
            If Cnx.State = ConnectionState.Open Then Cnx.Close()
        End Try
        Return _Version
    End Function

    ''' <summary>
    ''' Uses the WScript.Shell COM object to save "&lt;product Nombre&gt;.lnk" on the desktop. The
    ''' working directory is linkPath with the file name removed, so ".../Carpeta/App.exe" gives
    ''' ".../Carpeta/".
    ''' </summary>
    Private Sub CreateShortcut(ByVal linkPath As String, ByVal NombreArchivo As String)

        Dim objShell = CreateObject("WScript.shell")
        Dim DesktopPath = objShell.SpecialFolders("Desktop")
        Dim shortCut = objShell.CreateShortcut(DesktopPath & "\" & Dt.Rows.Find(CB_ComboProductos.SelectedValue).Item("Nombre") & ".lnk")

        With shortCut
            .Arguments = ""
            .Description = Dt.Rows.Find(CB_ComboProductos.SelectedValue).Item("Descripcion")
            .HotKey = ""
            .TargetPath = linkPath
            .WindowStyle = 1
            .WorkingDirectory = linkPath.Replace(NombreArchivo, "")
            .Save()
        End With

    End Sub

    ''' <summary>
    ''' Kills each process in the list, skipping Nothing entries; Procesar queries the process list
    ''' again afterwards to confirm they are gone.
    ''' </summary>
    Private Sub CierreRecursivo(ByVal arr As ArrayList)
        For Each Proceso As Process In arr
            If IsNothing(Proceso) Then Continue For
            Proceso.Kill()
        Next
    End Sub
    ''' <summary>
    ''' Collects the running processes whose name equals Ejecutable, which is given without ".exe".
    ''' </summary>
    Private Function ProcesosAbiertos(ByVal Ejecutable As String) As ArrayList
        Dim Ab As New ArrayList
        For Each proc As Process In Process.GetProcessesByName(Ejecutable)
            If Not proc Is Nothing Then
                Ab.Add(proc)
            End If
        Next
        Return Ab
    End Function

End Class
