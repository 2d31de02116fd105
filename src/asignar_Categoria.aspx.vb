' Registration form that collects seven fields and passes them to the InserCP procedure, then
' redirects. Parameter names and values pair by index in two seven-slot arrays. An uploaded photo
' is saved through the master page's cargarImagen under a file name built from the entered name.
Partial Public Class WebClient
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then

        End If
    End Sub

    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim obj_con As New conexion
        Dim array_campos(6) As String
        Dim array_valores(6) As Object

        array_campos(0) = "@nombre"
        array_campos(1) = "@dir"
        array_campos(2) = "@ciudad"
        array_campos(3) = "@municipio"
        array_campos(4) = "@cp"
        array_campos(5) = "@rfc"
        array_campos(6) = "@foto"

        array_valores(0) = txtNombre.Text
        array_valores(1) = TextBox2.Text
        array_valores(2) = TextBox3.Text
        array_valores(3) = TextBox4.Text
        array_valores(4) = TextBox5.Text
        array_valores(5) = TextBox6.Text
        ' Without an upload, or with one that cargarImagen refuses, slot 6 stays Nothing.
        If fuFoto.HasFile Then
            Dim extension As String
            extension = System.IO.Path.GetExtension(fuFoto.FileName).ToLower
            Dim nombreArchivo As String = NombreDeArchivo(txtNombre.Text) + extension
            ' Example: name "A/B" with "photo.JPG" gives "A_B.jpg" under "Fotos/"; the name is
            ' recorded only when cargarImagen returns True.
            If CType(Master, Site).cargarImagen(fuFoto, "Fotos/" + nombreArchivo) Then array_valores(6) = nombreArchivo
        End If

        obj_con.execStoreProcedure("InserCP", array_campos, array_valores, "", False)

        MsgBox("Registro Exitoso")
        Response.Redirect("CatAlmacen.aspx")

    End Sub

    ''' <summary>
    ''' Replaces each character that is not allowed in a file name with an underscore; an empty name
    ''' gives an empty result, so only the extension remains.
    ''' </summary>
    Private Shared Function NombreDeArchivo(ByVal nombre As String) As String
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
            nombre = nombre.Replace(c, "_"c)
        Next
        Return nombre
    End Function
End Class
