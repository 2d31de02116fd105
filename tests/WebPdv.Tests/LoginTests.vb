Imports Xunit

''' <summary>
''' Logs in through the login form with a fresh Navegador per attempt, and checks the page either
''' for the user's photo or for the error text.
''' </summary>
Public Class LoginTests
    Private Shared Function Entrar(usuario As String, contraseña As String) As Navegador
        Dim navegador As New Navegador
        navegador.Abrir("Weblogin.aspx")
        navegador.Enviar(New Dictionary(Of String, String) From {
            {"ctl00$MainContent$txtNom", usuario}, {"ctl00$MainContent$txtPass", contraseña},
            {"ctl00$MainContent$Button1", "Entrar"}})
        Return navegador
    End Function

    <Fact>
    Public Sub ElUsuarioEntraYVeSuFoto()
        Dim navegador = Entrar("admin", "admin")
        ' A good login shows the user's photo from the photos folder.
        Assert.Contains("src=""Imagenes/Fotos/usuario.png""", navegador.Html)
        Assert.DoesNotContain("Error en el Usuario", navegador.Html)
    End Sub

    <Theory>
    <InlineData("admin", "otra")>
    <InlineData("", "")>
    Public Sub UnaContraseñaErroneaOVaciaMuestraElError(usuario As String, contraseña As String)
        Dim navegador = Entrar(usuario, contraseña)
        Assert.Contains("Error en el Usuario o Contraseña", navegador.Html)
        ' A failed login shows no photo at all, so no path under the photos folder appears in the
        ' page.
        Assert.DoesNotContain("Imagenes/Fotos/", navegador.Html)
    End Sub
End Class
