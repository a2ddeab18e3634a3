''' <summary>
''' Checks the conexiones.ini kept in a given folder. Configurar stores a named connection, makes it
''' the default and keeps the password out of the file's plain text. Traer_Datos_Conexion rebuilds
''' the full connection string, password included. A second Configurar becomes the default until
''' Predeterminar restores the first, and names come back in the order added. Without
''' conexiones.ini, each reader gives an empty result.
''' </summary>
Public Class ConexionTests
    <Fact>
    Public Sub Configurar_guarda_la_conexion_y_la_hace_predeterminada()
        Dim Carpeta As String = Entorno.CarpetaNueva()
        Conexion.Configurar("Central", "sa", "clave1", 0, Carpeta, "SistemaDB", "127.0.0.1,14330")
        Assert.Equal("Central", Conexion.Conexion_Predeterminada(Carpeta))
        Assert.Equal("server=127.0.0.1,14330; initial catalog=SistemaDB; user id=sa; password=clave1; connect timeout = 10; Application Name=FX7_Actualizador;Packet Size=32768",
                     Conexion.Traer_Datos_Conexion("Central", Carpeta))
        Assert.DoesNotContain("clave1", File.ReadAllText(Path.Combine(Carpeta, "conexiones.ini")))

        Conexion.Configurar("Sucursal", "ventas", "otra", 0, Carpeta, "VentasDB", "127.0.0.1,14330")
        Assert.Equal(New Object() {"Central", "Sucursal"}, Conexion.Traer_Nombre_Conexion(Carpeta).ToArray)
        Assert.Equal("Sucursal", Conexion.Conexion_Predeterminada(Carpeta))
        Conexion.Predeterminar("Central", Carpeta)
        Assert.Equal("Central", Conexion.Conexion_Predeterminada(Carpeta))
        Assert.Contains("password=clave1;", Conexion.Traer_Datos_Conexion("Central", Carpeta))
    End Sub

    <Fact>
    Public Sub Sin_conexiones_ini_no_hay_conexion()
        Dim Carpeta As String = Entorno.CarpetaNueva()
        Assert.Equal("", Conexion.Conexion_Predeterminada(Carpeta))
        Assert.Equal("", Conexion.Traer_Datos_Conexion("Central", Carpeta))
        Assert.Empty(Conexion.Traer_Nombre_Conexion(Carpeta))
    End Sub
End Class
