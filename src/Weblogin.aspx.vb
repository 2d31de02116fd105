' Login page that shows the signed-in user's photo, keeping the user's data row in session between
' requests. Page_Load reads that row and shows the photo, or hides it on a first load with nobody
' signed in. Button1 sends the typed name and password to the obtenerUsuarioLogin procedure. With
' no matching row it shows an error; otherwise it stores the first row in session and redirects
' back here.
Partial Public Class WebLogin
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim usuario As DataRow
        usuario = Page.Session("USUARIO")
        If Not IsPostBack Then
            If usuario IsNot Nothing Then
                mostrarMenuLogon(usuario)
            Else
                mostrarMenuLogout()
            End If
        Else
            ' On postback only a signed-in user is redrawn; the photo is not hidden here.
            If usuario IsNot Nothing Then
                mostrarMenuLogon(usuario)
            End If
        End If
    End Sub

    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim obj_con As New conexion
        Dim array_campos(1) As String
        Dim array_valores(1) As Object

        array_campos(0) = "@user"
        array_campos(1) = "@pass"


        array_valores(0) = txtNom.Text
        array_valores(1) = txtPass.Text

        ' Names and values pair by index, so both arrays must keep the same length; only the first
        ' result table is read.
        Dim dt As DataTable = obj_con.execStoreProcedure("obtenerUsuarioLogin", array_campos, array_valores, "", True).Tables(0)
        If (dt.Rows.Count = 0) Then
            lblError.Text = "Error en el Usuario o Contraseña"
        Else
            ' This key differs in case from the one Page_Load reads, which still matches because
            ' session keys ignore case; the redirect makes a fresh first load that shows the
            ' photo.
            Page.Session("Usuario") = dt.Rows(0)
            Response.Redirect("Weblogin.aspx")
        End If
    End Sub

    Public Sub mostrarMenuLogout()
        imgFoto.Visible = False

    End Sub

    Public Sub mostrarMenuLogon(ByRef user As DataRow)
        ' The foto_Usuario value is used as the file name inside the photos folder.
        imgFoto.ImageUrl = "Imagenes/Fotos/" & user.Item("foto_Usuario")
        imgFoto.Visible = True
    End Sub

End Class
