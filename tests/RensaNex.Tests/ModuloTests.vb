''' <summary>
''' Checks that TraerArchivos hashes every file under a product's folder in the working folder,
''' subfolders included, as uppercase hex MD5 rows found by file name. A missing folder gives an
''' empty table. A file held open for reading by another stream is still hashed. When a.txt exists
''' both in the folder and in Sub, the table still has two rows, so one row is kept per name.
''' </summary>
Public Class ModuloTests
    <Fact>
    Public Sub TraerArchivos_da_el_MD5_de_cada_archivo_de_la_carpeta_y_sus_subcarpetas()
        Modulo.Directorio_Trabajo = Entorno.CarpetaNueva()
        Directory.CreateDirectory(Path.Combine(Modulo.Directorio_Trabajo, "Producto", "Sub"))
        File.WriteAllText(Path.Combine(Modulo.Directorio_Trabajo, "Producto", "a.txt"), "abc")
        File.WriteAllText(Path.Combine(Modulo.Directorio_Trabajo, "Producto", "Sub", "b.txt"), "")
        Dim Tabla As DataTable = Modulo.TraerArchivos("Producto")
        Assert.Equal(2, Tabla.Rows.Count)
        Assert.Equal("900150983CD24FB0D6963F7D28E17F72", Tabla.Rows.Find("a.txt")("hash"))
        Assert.Equal("D41D8CD98F00B204E9800998ECF8427E", Tabla.Rows.Find("b.txt")("hash"))
        Assert.Equal(0, Modulo.TraerArchivos("Ausente").Rows.Count)
        ' The same name in a subfolder, and a file held open for reading by another program.
        File.WriteAllText(Path.Combine(Modulo.Directorio_Trabajo, "Producto", "Sub", "a.txt"), "otro")
        Using Abierto As New FileStream(Path.Combine(Modulo.Directorio_Trabajo, "Producto", "Sub", "b.txt"), FileMode.Open, FileAccess.Read, FileShare.Read)
            Tabla = Modulo.TraerArchivos("Producto")
        End Using
        Assert.Equal(2, Tabla.Rows.Count)
        Assert.Equal("D41D8CD98F00B204E9800998ECF8427E", Tabla.Rows.Find("b.txt")("hash"))
    End Sub
End Class
