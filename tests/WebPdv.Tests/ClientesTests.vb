Imports System.IO
Imports Xunit

''' <summary>
''' Registers clients through the client page and checks the clientes row and the photo file that
''' the server writes under src/Imagenes/Fotos. Each test gets a new instance, and so a new random
''' client name, which the queries use to find that test's row and file.
''' </summary>
Public Class ClientesTests
    Private Shared ReadOnly Fotos As String = Path.Combine(Navegador.Raiz(), "src", "Imagenes", "Fotos")
    Private ReadOnly nombre As String = "Cliente " & Guid.NewGuid().ToString("N").Substring(0, 10)

    ''' <summary>Registers a client through the page, with the photo of that file name when there is one.</summary>
    Private Function Registrar(Optional archivo As String = Nothing) As Navegador
        Dim navegador As New Navegador
        navegador.Abrir("asignar_Categoria.aspx")
        navegador.Enviar(New Dictionary(Of String, String) From {
            {"ctl00$MainContent$txtNombre", nombre}, {"ctl00$MainContent$TextBox2", "Calle 5 de Mayo 12"},
            {"ctl00$MainContent$TextBox3", "Puebla"}, {"ctl00$MainContent$TextBox4", "Puebla"},
            {"ctl00$MainContent$TextBox5", "72000"}, {"ctl00$MainContent$TextBox6", "XAXX010101000"},
            {"ctl00$MainContent$Button1", "Registrar"}},
            If(archivo Is Nothing, Nothing, Tuple.Create("ctl00$MainContent$fuFoto", archivo, New Byte() {&HFF, &HD8, &HFF, &HE0, 1, 2, 3})))
        Return navegador
    End Function

    <Fact>
    Public Sub UnClienteConFotoQuedaRegistradoConSuFoto()
        Dim navegador = Registrar("Foto.JPG")
        ' A successful registration ends on the warehouse page, after the redirect that HttpClient
        ' follows.
        Assert.Equal("/CatAlmacen.aspx", navegador.Url.AbsolutePath)
        Assert.Equal(1, navegador.Cajas)
        ' The file is stored under the client's name with the extension in lower case: "Foto.JPG"
        ' becomes nombre & ".jpg".
        Assert.Equal(Of Object)(nombre & ".jpg", Navegador.Consultar("SELECT foto FROM clientes WHERE nombre = @p0 AND cp = '72000'", nombre))
        Dim foto = Path.Combine(Fotos, nombre & ".jpg")
        Assert.Equal(New Byte() {&HFF, &HD8, &HFF, &HE0, 1, 2, 3}, File.ReadAllBytes(foto))
        ' Removes the saved photo, so the test leaves no file in the source tree.
        File.Delete(foto)
    End Sub

    <Fact>
    Public Sub UnClienteSinFotoQuedaConFotoNula()
        Dim navegador = Registrar()
        Assert.Equal("/CatAlmacen.aspx", navegador.Url.AbsolutePath)
        Assert.Equal(DBNull.Value, Navegador.Consultar("SELECT foto FROM clientes WHERE nombre = @p0", nombre))
    End Sub

    <Fact>
    Public Sub UnaFotoDeExtensionRechazadaNoSeGuarda()
        Dim navegador = Registrar("Foto.txt")
        ' A rejected extension opens two message boxes, and neither a file nor a photo name is
        ' saved.
        Assert.Equal(2, navegador.Cajas)
        Assert.False(File.Exists(Path.Combine(Fotos, nombre & ".txt")))
        Assert.Equal(DBNull.Value, Navegador.Consultar("SELECT foto FROM clientes WHERE nombre = @p0", nombre))
    End Sub
End Class
