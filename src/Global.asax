<%@ Application Language="vb" CodeBehind="Global.asax.vb" Inherits="WebPdv.Global_asax" %>
