<%@ Page Title="Almacén" Language="vb" MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="CatAlmacen.aspx.vb" Inherits="WebPdv.CatAlmacen" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <asp:Panel ID="Panel3" runat="server" GroupingText="Consultas">
        Código: <asp:TextBox ID="txtCod" runat="server" /> <asp:Button ID="cmdCod" runat="server" Text="Buscar" />
        Nombre: <asp:TextBox ID="TextBox9" runat="server" /> <asp:Button ID="cmdConNom" runat="server" Text="Ver todos" />
        Departamento: <asp:DropDownList ID="cboDep2" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cboDep2_TextChanged" />
        <%-- Mono's lists never raise TextChanged: the change of selection starts cboDep2_TextChanged. --%>
    </asp:Panel>
    <asp:Panel ID="Panel1" runat="server" GroupingText="Nuevo producto">
        Código: <asp:TextBox ID="txtCodigo" runat="server" />
        Nombre: <asp:TextBox ID="txtNombre" runat="server" />
        Descripción: <asp:TextBox ID="txtDescripcion" runat="server" /><br />
        Departamento: <asp:DropDownList ID="cboDep" runat="server" /> <asp:Button ID="cmdAdd" runat="server" Text="+" />
        Unidad: <asp:DropDownList ID="cboUnidad" runat="server" /><br />
        Precio unitario: <asp:TextBox ID="txtPunitario" runat="server" />
        Precio de venta: <asp:TextBox ID="txtPVenta" runat="server" />
        Stock: <asp:TextBox ID="txtStock" runat="server" />
        <asp:Button ID="cmdAdicionar" runat="server" Text="Adicionar" />
    </asp:Panel>
    <asp:Panel ID="Panel4" runat="server" GroupingText="Productos">
        <asp:GridView ID="dgProductos" runat="server" AllowPaging="true">
            <Columns><asp:CommandField ShowSelectButton="true" SelectText="Elegir" /></Columns>
        </asp:GridView>
        Total: <asp:Label ID="lblTotal" runat="server" />
    </asp:Panel>
</asp:Content>
