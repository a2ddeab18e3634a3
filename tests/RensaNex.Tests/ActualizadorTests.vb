Imports System.Drawing

Public Class ActualizadorTests
    <Fact>
    Public Sub Al_iniciar_la_ventana_principal_tiene_su_titulo_icono_e_imagenes()
        ' OnCreateMainForm builds the main form as the application would at start-up. MainForm is
        ' not public, so it is read by reflection.
        Dim Aplicacion As Global.RensaNex.My.MyApplication = Global.RensaNex.My.MyProject.Application
        Llamar(Aplicacion, "OnCreateMainForm")
        Dim Frm As Frm_Actualizador = Aplicacion.GetType.GetProperty("MainForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Aplicacion)
        Assert.Equal("RensaNex Ver 3.0", Frm.Text)
        Assert.Equal(New Size(16, 16), Frm.Icon.Size)
        Assert.NotNull(Frm.BT_Actualizar.Image)
        Assert.NotNull(Frm.BT_Descargar.Image)
    End Sub

    <Fact>
    Public Sub Tras_la_activacion_lista_los_productos_del_cliente_y_su_mensaje()
        Dim Frm As Frm_Actualizador = Activado("Tiene una factura pendiente")
        Assert.Equal({"Sistema", "Reportes"}, Frm.CB_ComboProductos.Items.Cast(Of DataRowView).Select(Function(F) F("Nombre")))
        ' Respondedor answers OK to the message box that Procesar_Mensajes opens and records its
        ' text.
        Using Cajas As New Respondedor(DialogResult.OK)
            Llamar(Frm, "Procesar_Mensajes")
            Assert.Equal({"Tiene una factura pendiente"}, Cajas.Mensajes)
        End Using
    End Sub

    <Fact>
    Public Sub La_busqueda_lista_los_archivos_nuevos_y_los_cambiados_y_oculta_los_iguales()
        Dim Frm As Frm_Actualizador = Activado()
        ' No item has an empty name, so FindStringExact gives -1 and no product is selected; the
        ' grid stays unbound.
        Buscar(Frm, "")
        Assert.Null(Frm.DG_Archivos.DataSource)
        Copiar("Reportes")
        ' One served file is changed and another removed in the local copy. The changed file must
        ' show as Actualizar and the removed one as Descargar, while unchanged files stay hidden.
        File.WriteAllText(Path.Combine(Modulo.Directorio_Trabajo, "Reportes", "Reportes.exe"), "otra version")
        File.Delete(Path.Combine(Modulo.Directorio_Trabajo, "Reportes", "Formatos", "factura.txt"))
        Buscar(Frm, "Reportes")
        ' Rows are sorted first, so the grid's row order does not matter.
        Assert.Equal({"Reportes.exe=Actualizar", "factura.txt=Descargar"}, Listados(Frm).OrderBy(Function(L) L, StringComparer.Ordinal))
        Assert.True(Frm.BT_Descargar.Enabled)
        Assert.False(Frm.LB_Version.Visible)
    End Sub

    <Fact>
    Public Sub Sin_cambios_locales_la_busqueda_no_lista_nada()
        Dim Frm As Frm_Actualizador = Activado()
        Copiar("Reportes")
        Buscar(Frm, "Reportes")
        Assert.Empty(Listados(Frm))
        Assert.False(Frm.BT_Descargar.Enabled)
    End Sub

    <Fact>
    Public Sub La_version_instalada_sale_de_la_base_del_producto_y_sin_ella_la_del_servidor()
        Dim Frm As Frm_Actualizador = Activado()
        Buscar(Frm, "Sistema")
        Assert.Equal("Version: 3.2.0", Frm.LB_Version.Text)
        Dim Carpeta As String = Path.Combine(Modulo.Directorio_Trabajo, "Sistema")
        Directory.CreateDirectory(Carpeta)
        Conexion.Configurar("Sistema", "sa", "clave", 0, Carpeta, "SistemaDB", "127.0.0.1,14330")
        Buscar(Frm, "Sistema")
        Assert.Equal("Version: 3.1.0", Frm.LB_Version.Text)
    End Sub

    <Fact>
    Public Sub Si_el_producto_esta_corriendo_la_busqueda_pide_cerrarlo()
        Dim Frm As Frm_Actualizador = Activado()
        Dim Programa As String = Path.Combine(CarpetaNueva(), "Reportes")
        ' A copy of sleep runs under the product's name. The trailing "; true" makes sh wait for
        ' it rather than replace itself with it, so Proceso ending shows that the program was
        ' closed.
        File.Copy("/bin/sleep", Programa)
        Dim Proceso As Process = Process.Start("/bin/sh", "-c """ & Programa & " 60; true""")
        Threading.Thread.Sleep(200)
        Using Cajas As New Respondedor(DialogResult.No)
            Buscar(Frm, "Reportes")
            ' Answering No gives one question, leaves the search undone and the program still
            ' running.
            Assert.Single(Cajas.Mensajes)
            Assert.Null(Frm.DG_Archivos.DataSource)
            Assert.False(Proceso.HasExited)
        End Using
        Using Cajas As New Respondedor(DialogResult.Yes)
            Buscar(Frm, "Reportes")
            Assert.True(Proceso.WaitForExit(5000))
            ' Answering Yes closes the program and lets the search fill the grid.
            Assert.Equal(3, Frm.DG_Archivos.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub Descargar_baja_los_archivos_crea_el_acceso_directo_y_guarda_la_licencia()
        Dim Frm As Frm_Actualizador = Activado()
        Dim Grande As String = Path.Combine(Datos, "Reportes", "grande.bin")
        ' The bound is the last index, so this makes 22*1024*1024+1 = 23068673 zero bytes.
        File.WriteAllBytes(Grande, New Byte(22 * 1024 * 1024) {})
        Try
            Buscar(Frm, "Reportes")
            Llamar(Frm.BT_Descargar, "OnClick", EventArgs.Empty)
            For Each Archivo As String In Directory.GetFiles(Path.Combine(Datos, "Reportes"), "*", SearchOption.AllDirectories)
                ' Each served file must arrive byte for byte at the same relative path under the
                ' working folder.
                Assert.Equal(File.ReadAllBytes(Archivo), File.ReadAllBytes(Path.Combine(Modulo.Directorio_Trabajo, Archivo.Substring(Datos.Length + 1))))
            Next
        Finally
            ' The large file is removed even if an assertion fails, so other tests that list the
            ' Reportes files do not see it.
            File.Delete(Grande)
        End Try
        Assert.Empty(Listados(Frm))
        ' Licencia.sys holds the user and the encrypted password, each line ended by a carriage
        ' return only.
        Assert.Equal("[Usuario]=cliente" & vbCr & "[Password]=" & Modulo.Encriptar_Decriptar("clave") & vbCr,
                     File.ReadAllText(Path.Combine(Modulo.Directorio_Trabajo, "Licencia.sys")))
        Dim Acceso As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "Reportes.lnk")
        ' The shortcut is the stub's text file, and its target joins the working folder and
        ' product path with forward slashes.
        Assert.Contains("TargetPath=" & Modulo.Directorio_Trabajo & "/Reportes/Reportes.exe", File.ReadAllLines(Acceso))
        File.Delete(Acceso)
    End Sub

    <Fact>
    Public Sub Descargar_rechaza_una_carpeta_fuera_del_directorio_de_trabajo()
        Dim Frm As Frm_Actualizador = Activado()
        Buscar(Frm, "Reportes")
        ' The first row's folder is changed so that it climbs out of the working folder through
        ' "..". Descargar must mark that row Error and create nothing outside.
        CType(Frm.DG_Archivos.DataSource, DataView)(0)("carpeta") = "Reportes/../../fuera"
        Llamar(Frm, "Descargar")
        Assert.Equal("Error", Frm.DG_Archivos.Rows(0).Cells("estado").Value)
        Assert.False(Directory.Exists(Path.Combine(Modulo.Directorio_Trabajo, "..", "fuera")))
    End Sub

    <Fact>
    Public Sub Al_pasar_sobre_Descargar_cambia_su_imagen()
        Dim Frm As New Frm_Actualizador
        Llamar(Frm.BT_Descargar, "OnMouseHover", EventArgs.Empty)
        ' Pixels are compared, not references, because each read of a resource gives a new Bitmap.
        Assert.Equal(Global.RensaNex.My.Resources.icono_bajar_on.GetPixel(0, 0), CType(Frm.BT_Descargar.Image, Bitmap).GetPixel(0, 0))
        Llamar(Frm.BT_Descargar, "OnMouseLeave", EventArgs.Empty)
        Assert.Equal(Global.RensaNex.My.Resources.icono_bajar_off.GetPixel(0, 0), CType(Frm.BT_Descargar.Image, Bitmap).GetPixel(0, 0))
    End Sub
End Class
