<%@ Page Title="Punto de Venta" Language="vb" MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="PuntoWeb.aspx.vb" Inherits="WebPdv.PuntoWeb" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <h2>Punto de venta</h2>
    <p>Ticket: <asp:Label ID="lblIdVenta" runat="server" /> Fecha: <asp:Label ID="lblFecha" runat="server" />
        Usuario: <asp:Label ID="lblIdUser" runat="server" Text="1" /> Cliente: <asp:Label ID="lblIdCliente" runat="server" Text="0" /></p>
    <p>Código: <asp:TextBox ID="txtCod" runat="server" /> Cantidad: <asp:TextBox ID="txtCantidad" runat="server" Text="1" />
        <asp:ImageButton ID="cmdAdd" runat="server" ImageUrl="~/Imagenes/boton.png" AlternateText="Agregar" /></p>
    <p>Producto: <asp:Label ID="lblIdProducto" runat="server" /> <asp:Label ID="lblNombre" runat="server" />
        <asp:Label ID="lblDescripcion" runat="server" /> <asp:Label ID="lblDep" runat="server" />
        Precio unitario: <asp:Label ID="lblPUnitario" runat="server" /> Precio de venta: <asp:Label ID="lblPVenta" runat="server" />
        Stock: <asp:Label ID="lblStock" runat="server" /> A pagar: <asp:Label ID="lblPagar" runat="server" /></p>
    <asp:Panel ID="Panel1" runat="server" GroupingText="Carro">
        <asp:GridView ID="dgDatos" runat="server" AllowPaging="true" />
    </asp:Panel>
    <p><asp:Label ID="Label8" runat="server" Text="Subtotal:" /> <asp:Label ID="lblSub" runat="server" Text="0" />
        IVA: <asp:Label ID="lblIva" runat="server" Text="0" />
        <asp:Label ID="Label9" runat="server" Text="Descuento:" /> <asp:Label ID="lblDescuento" runat="server" Text="0" />
        Total: <asp:Label ID="lblTotal" runat="server" /></p>
    <p>Efectivo: <asp:TextBox ID="txtEfectivo" runat="server" /> Cambio: <asp:Label ID="lblCambio" runat="server" /></p>
    <asp:ImageButton ID="cmdGuardar" runat="server" ImageUrl="~/Imagenes/boton.png" AlternateText="Guardar venta" />
</asp:Content>
