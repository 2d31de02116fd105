<%@ Page Title="Usuario" Language="vb" MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="Weblogin.aspx.vb" Inherits="WebPdv.WebLogin" %>
<asp:Content ID="BodyContent" ContentPlaceHolderID="MainContent" runat="server">
    <h2><asp:Label ID="Label1" runat="server" Text="Iniciar sesión" /></h2>
    <p><asp:Label ID="Label2" runat="server" Text="Usuario:" /> <asp:TextBox ID="txtNom" runat="server" /></p>
    <p><asp:Label ID="Label3" runat="server" Text="Contraseña:" /> <asp:TextBox ID="txtPass" runat="server" TextMode="Password" /></p>
    <p><asp:Button ID="Button1" runat="server" Text="Entrar" /> <asp:Label ID="lblError" runat="server" ForeColor="Red" /></p>
    <asp:Image ID="imgFoto" runat="server" />
</asp:Content>
