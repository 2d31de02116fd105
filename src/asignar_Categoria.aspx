<%@ Page Title="Clientes" Language="vb" MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="asignar_Categoria.aspx.vb" Inherits="WebPdv.WebClient" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <h2>Registro de clientes</h2>
    <p>Nombre: <asp:TextBox ID="txtNombre" runat="server" /></p>
    <p>Dirección: <asp:TextBox ID="TextBox2" runat="server" /></p>
    <p>Ciudad: <asp:TextBox ID="TextBox3" runat="server" /></p>
    <p>Municipio: <asp:TextBox ID="TextBox4" runat="server" /></p>
    <p>Código postal: <asp:TextBox ID="TextBox5" runat="server" /></p>
    <p>RFC: <asp:TextBox ID="TextBox6" runat="server" /></p>
    <p>Foto: <asp:FileUpload ID="fuFoto" runat="server" /></p>
    <asp:Button ID="Button1" runat="server" Text="Registrar" />
</asp:Content>
