Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Exercises the point-of-sale page on two products added once through the warehouse page. xUnit
''' builds a new instance for each test, so the constructor empties the shared cart table and opens
''' the page fresh before every test. Stock and sales are then checked both on the page, with
''' regular expressions, and directly in MariaDB.
''' </summary>
Public Class PuntoWebTests
    ''' <summary>
    ''' "P" plus the time to the second, so these codes differ from those of CatAlmacenTests and
    ''' from earlier runs.
    ''' </summary>
    Private Shared ReadOnly Prefijo As String = "P" & DateTime.Now.ToString("MMddHHmmss")
    ' Two products added through the warehouse page, sold at 20.00: U with a stock of 10, D with 3.
    Private Shared ReadOnly Productos As New Lazy(Of Boolean)(
        Function()
            CatAlmacenTests.Adicionar(Prefijo & "U", "1", "1", "12.00", "10")
            CatAlmacenTests.Adicionar(Prefijo & "D", "2", "2", "7.50", "3")
            Return True
        End Function)
    Private ReadOnly navegador As New Navegador

    Public Sub New()
        Assert.True(Productos.Value)
        ' The carro table holds one cart for every session, so it is emptied before each test; the
        ' scalar result is ignored.
        Navegador.Consultar("CALL DeleteCarro()")
        navegador.Abrir("PuntoWeb.aspx")
    End Sub

    Private Sub Agregar(producto As String, cantidad As Integer)
        ' The Add control is an image button, so a click is posted as its .x and .y coordinates;
        ' any values will do.
        navegador.Enviar(New Dictionary(Of String, String) From {
            {"ctl00$MainContent$txtCod", Prefijo & producto}, {"ctl00$MainContent$txtCantidad", cantidad.ToString()},
            {"ctl00$MainContent$cmdAdd.x", "5"}, {"ctl00$MainContent$cmdAdd.y", "5"}})
    End Sub

    Private Shared Sub Guardar(pagina As Navegador)
        pagina.Enviar(New Dictionary(Of String, String) From {{"ctl00$MainContent$cmdGuardar.x", "5"}, {"ctl00$MainContent$cmdGuardar.y", "5"}})
    End Sub

    Private Function Etiqueta(nombre As String) As String
        Return Regex.Match(navegador.Html, "id=""ctl00_MainContent_" & nombre & """>([^<]*)<").Groups(1).Value
    End Function

    Private Function LineasDelCarro() As String()
        ' A cart row is a row whose first cell is one of this run's codes, that is, the prefix
        ' plus one word character.
        Return Regex.Matches(navegador.Html, "<tr>\s*<td>(" & Prefijo & "\w)</td>").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Private Shared Function Stock(producto As String) As Integer
        Return Convert.ToInt32(Navegador.Consultar("SELECT stock FROM productos WHERE cod = @p0", Prefijo & producto))
    End Function

    <Fact>
    Public Sub AbreConLaFechaElSiguienteTicketYElCarroVacio()
        Assert.StartsWith(DateTime.Today.ToString("dd/MM/yyyy"), Etiqueta("lblFecha"))
        Assert.Equal(Navegador.Consultar("SELECT COALESCE(MAX(idventa), 0) + 1 FROM ventas").ToString(), Etiqueta("lblIdVenta"))
        Assert.Empty(LineasDelCarro())
    End Sub

    <Fact>
    Public Sub AgregarDosProductosListaAmbosConSuTotalYBajaElStock()
        Dim antes = (Stock("U"), Stock("D"))
        Agregar("U", 2)
        Agregar("D", 1)
        Assert.Equal(0, navegador.Cajas)
        Assert.Equal({Prefijo & "U", Prefijo & "D"}, LineasDelCarro())
        ' U and D both sell at 20.00, so 2 × 20 + 1 × 20 gives $60.00.
        Assert.Equal("$60.00", Etiqueta("lblTotal"))
        ' Stock drops as soon as a line goes into the cart, before any sale is saved.
        Assert.Equal((antes.Item1 - 2, antes.Item2 - 1), (Stock("U"), Stock("D")))
    End Sub

    <Fact>
    Public Sub UnaCantidadMayorAlStockDiceStockAgotadoYNoLoToca()
        Dim antes = Stock("D")
        ' Asking for one more than the stock, e.g. 4 when D has 3, opens one box and leaves both
        ' stock and cart unchanged.
        Agregar("D", antes + 1)
        Assert.Equal(1, navegador.Cajas)
        Assert.Equal(antes, Stock("D"))
        Assert.Empty(LineasDelCarro())
    End Sub

    <Fact>
    Public Sub GuardarRegistraLaVentaVaciaElCarroYPasaAlSiguienteTicket()
        Dim ticket = CInt(Etiqueta("lblIdVenta"))
        Agregar("U", 1)
        Guardar(navegador)
        Assert.Equal(0, navegador.Cajas)
        ' One U at 20.00 makes a sale total of 20, recorded for user 1 on today's date under the
        ' ticket number the page showed.
        Assert.Equal(20D, CDec(Navegador.Consultar("SELECT total FROM ventas WHERE idventa = @p0 AND iduser = 1 AND DATE(fecha) = CURDATE()", ticket)))
        Assert.Equal(1L, Navegador.Consultar("SELECT COUNT(*) FROM ventadetalle WHERE idventa = @p0 AND codigo = @p1 AND total = 20", ticket, Prefijo & "U"))
        Assert.Equal(0L, Navegador.Consultar("SELECT COUNT(*) FROM carro"))
        Assert.Empty(LineasDelCarro())
        ' After saving, the total label is empty and the page shows the next ticket number.
        Assert.Equal("", Etiqueta("lblTotal"))
        Assert.Equal((ticket + 1).ToString(), Etiqueta("lblIdVenta"))
    End Sub

    <Fact>
    Public Sub UnCodigoQueNoExisteNoAgregaNada()
        Agregar("U", 1)
        Dim antes = Stock("U")
        Agregar("X", 1)
        ' An unknown code opens one box and leaves the line already added, and its stock, as they
        ' were.
        Assert.Equal(1, navegador.Cajas)
        Assert.Equal({Prefijo & "U"}, LineasDelCarro())
        Assert.Equal(antes, Stock("U"))
    End Sub

    <Fact>
    Public Sub SiLaVentaNoSeGuardaElCarroSeQueda()
        ' This page opened on an empty cart and shows no total, so InsertVentas fails on it.
        Dim vieja As New Navegador
        vieja.Abrir("PuntoWeb.aspx")
        ' This adds through the other Navegador, into the same shared cart that vieja's save then
        ' sees.
        Agregar("U", 1)
        Guardar(vieja)
        ' The failed save opens two boxes, and the cart row and the ticket's empty detail show
        ' that nothing was recorded.
        Assert.Equal(2, vieja.Cajas)
        Assert.Equal(1L, Navegador.Consultar("SELECT COUNT(*) FROM carro"))
        Assert.Equal(0L, Navegador.Consultar("SELECT COUNT(*) FROM ventadetalle WHERE idventa = @p0", CInt(Etiqueta("lblIdVenta"))))
    End Sub
End Class
