Imports System.Data.SqlClient
Public Class Frm_Login

    ''' <summary>
    ''' Shows the form modally and returns the module-level MiUsuario. After Cancel this is Nothing,
    ''' and after a successful login it holds the service's user.
    ''' </summary>
    Public Shadows Function Iniciar() As WebService.Usuario
        ShowDialog()
        Return MiUsuario
    End Function

    Private Sub OK_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles OK.Click
        Dim DA_User As New WebService.ServicioSoapClient
        ' The password is encoded with the same byte-shift scheme before it is sent to the web
        ' service.
        MiUsuario = DA_User.Login(UsernameTextBox.Text, Encriptar_Decriptar(PasswordTextBox.Text))
        ' A p_Id of 0 is treated as a rejected login. The form stays open for another try.
        If MiUsuario.p_Id = 0 Then
            MsgBox("Usuario no Valido", vbOKOnly, "Actualizador")
            PasswordTextBox.Clear()
        Else
            Close()
        End If
    End Sub

    Private Sub Cancel_Click( _
                 ByVal sender As System.Object, _
                 ByVal e As System.EventArgs) _
                Handles Cancel.Click
        MiUsuario = Nothing
        Close()
    End Sub
End Class
