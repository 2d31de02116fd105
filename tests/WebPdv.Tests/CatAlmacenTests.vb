Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Drives the warehouse page through Navegador and checks what it shows against the MariaDB tables.
''' Product codes carry a prefix taken from the time the class loaded, so each run adds and finds
''' its own rows. Products A and B are added once, on the first read of Productos, and that page is
''' reused. Tests that only need the products to exist still force Productos first and then open a
''' fresh Navegador.
''' </summary>
Public Class CatAlmacenTests
    ''' <summary>
    ''' "C" plus month, day, hour, minute and second, e.g. C0314153045; the suffixes A, B and V make
    ''' the codes.
    ''' </summary>
    Private Shared ReadOnly Prefijo As String = "C" & DateTime.Now.ToString("MMddHHmmss")
    ' Two products added through the page, in different departments and units: A with a stock of
    ' 6 and B with 5. Holds the page after adding A.
    Private Shared ReadOnly Productos As New Lazy(Of Navegador)(
        Function()
            Dim despues = Adicionar(Prefijo & "A", "1", "1", "10.50", "6")
            Adicionar(Prefijo & "B", "2", "2", "3.25", "5")
            Return despues
        End Function)

    ''' <summary>Adds a product through the warehouse page and returns the page that answers.</summary>
    Friend Shared Function Adicionar(codigo As String, departamento As String, unidad As String, precio As String, stock As String) As Navegador
        ' Each add uses its own Navegador, so no session or page state carries over between adds.
        Dim navegador As New Navegador
        navegador.Abrir("CatAlmacen.aspx")
        ' Enviar posts every field of the page just opened, with these values replacing theirs;
        ' the cmdAdicionar entry is what marks the Add button as pressed.
        navegador.Enviar(New Dictionary(Of String, String) From {
            {"ctl00$MainContent$txtCodigo", codigo}, {"ctl00$MainContent$txtNombre", "Producto " & codigo},
            {"ctl00$MainContent$txtDescripcion", "Prueba"}, {"ctl00$MainContent$cboDep", departamento},
            {"ctl00$MainContent$cboUnidad", unidad}, {"ctl00$MainContent$txtPunitario", precio},
            {"ctl00$MainContent$txtPVenta", "20.00"}, {"ctl00$MainContent$txtStock", stock},
            {"ctl00$MainContent$cmdAdicionar", "Adicionar"}})
        Return navegador
    End Function

    ''' <summary>The grid's product rows: whether highlighted, and the cells after the select button.</summary>
    Private Shared Function FilasDelGrid(html As String) As List(Of (Resaltada As Boolean, Celdas As String()))
        ' Group 1 is the optional style attribute of the row, and group 2 holds the cells after
        ' the Elegir link. Singleline lets the lazy .*? run across lines and stop at the row's
        ' first </tr>.
        Return Regex.Matches(html, "<tr( style=""[^""]*"")?>\s*<td><a [^>]*>Elegir</a></td>(.*?)</tr>", RegexOptions.Singleline).
            Select(Function(m) (m.Groups(1).Value.Contains("background-color:Yellow"),
                                Regex.Matches(m.Groups(2).Value, "<td>(.*?)</td>").Select(Function(c) c.Groups(1).Value).ToArray())).ToList()
    End Function

    Private Shared Function Contar(sql As String, ParamArray valores() As Object) As Integer
        ' COUNT(*) comes back from MariaDB as a 64-bit integer, so it is converted before being
        ' compared with Integer counts.
        Return Convert.ToInt32(Navegador.Consultar(sql, valores))
    End Function

    <Fact>
    Public Sub AdicionarInsertaYMuestraSoloElProductoNuevo()
        Dim pagina = Productos.Value
        ' A successful add opens two message boxes.
        Assert.Equal(2, pagina.Cajas)
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM productos WHERE cod = @p0 AND iddep = 1 AND idunidad = 1 AND stock = 6", Prefijo & "A"))
        ' After an add, the grid lists only the product just added, not the whole catalogue.
        Assert.Equal({Prefijo & "A"}, FilasDelGrid(pagina.Html).Select(Function(f) f.Celdas(0)))
    End Sub

    <Fact>
    Public Sub UnPrecioVacioNoInsertaNada()
        Dim pagina = Adicionar(Prefijo & "V", "1", "1", "", "4")
        ' With an empty price only one box opens, and the count below shows no row was written.
        Assert.Equal(1, pagina.Cajas)
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM productos WHERE cod = @p0", Prefijo & "V"))
    End Sub

    <Fact>
    Public Sub LaPrimeraVisitaListaLosProductosConElTotal()
        Assert.NotNull(Productos.Value)
        Dim navegador As New Navegador
        Dim html = navegador.Abrir("CatAlmacen.aspx")
        ' The total label is parsed with the invariant culture and must equal the stock value of
        ' every product, not just the rows shown.
        Dim total = Decimal.Parse(Regex.Match(html, "id=""ctl00_MainContent_lblTotal"">([^<]*)<").Groups(1).Value, CultureInfo.InvariantCulture)
        Assert.Equal(Convert.ToDecimal(Navegador.Consultar("SELECT SUM(stock * punitario) FROM productos")), total)
        Dim filas = FilasDelGrid(html)
        ' The grid shows at most 10 rows, so fewer products than that means all of them are
        ' listed.
        Assert.Equal(Math.Min(10, Contar("SELECT COUNT(*) FROM productos")), filas.Count)
        ' Cell 7 is the stock; a row is yellow exactly when it is above 5. So A, with 6, is
        ' highlighted and B, with 5, is not, which is what the theory below expects.
        Assert.All(filas, Sub(f) Assert.Equal(CInt(f.Celdas(7)) > 5, f.Resaltada))
    End Sub

    <Theory>
    <InlineData("A", True)>
    <InlineData("B", False)>
    Public Sub BuscarPorCodigoMuestraSoloEseProducto(producto As String, resaltada As Boolean)
        Assert.NotNull(Productos.Value)
        Dim navegador As New Navegador
        navegador.Abrir("CatAlmacen.aspx")
        ' Only the search box and its button are replaced; the other fields keep the values the
        ' page gave.
        navegador.Enviar(New Dictionary(Of String, String) From {
            {"ctl00$MainContent$txtCod", Prefijo & producto}, {"ctl00$MainContent$cmdCod", "Buscar"}})
        Dim filas = FilasDelGrid(navegador.Html)
        Assert.Equal({Prefijo & producto}, filas.Select(Function(f) f.Celdas(0)))
        Assert.Equal(resaltada, filas(0).Resaltada)
    End Sub

    <Fact>
    Public Sub ElegirUnDepartamentoMuestraSoloSusProductos()
        Assert.NotNull(Productos.Value)
        Dim navegador As New Navegador
        navegador.Abrir("CatAlmacen.aspx")
        navegador.Enviar(New Dictionary(Of String, String) From {
            {"__EVENTTARGET", "ctl00$MainContent$cboDep2"}, {"ctl00$MainContent$cboDep2", "2"}})
        Dim filas = FilasDelGrid(navegador.Html)
        Assert.Equal(Math.Min(10, Contar("SELECT COUNT(*) FROM productos WHERE iddep = 2")), filas.Count)
        Assert.All(filas, Sub(f) Assert.Equal("Limpieza", f.Celdas(3)))
        ' After this postback, the page writes the number of rows listed into the stock box.
        Assert.Contains("value=""" & filas.Count & """ name=""ctl00$MainContent$txtStock""", navegador.Html)
    End Sub
End Class
