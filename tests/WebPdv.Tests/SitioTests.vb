Imports Xunit

Public Class SitioTests
    <Fact>
    Public Sub LaPaginaDeInicioMuestraElMenu()
        Dim html = New Navegador().Abrir("")
        For Each pagina In {"Default", "PuntoWeb", "CatAlmacen", "asignar_Categoria", "Weblogin"}
            ' Each name must appear exactly as a double-quoted href, case-sensitively; the first
            ' missing link fails the test.
            Assert.Contains("href=""" & pagina & ".aspx""", html)
        Next
    End Sub
End Class
