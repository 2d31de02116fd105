' Provides two helpers for content pages: one binds a DropDownList to the rows a stored procedure
' returns through conexion, the other checks an uploaded file's extension and size and saves it
' under the application's Imagenes folder. Both report failures through MsgBox, and the upload
' helper also returns whether the file was saved.
Imports System.Web.UI.WebControls

Public Class Site
    Inherits System.Web.UI.MasterPage

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Public Sub llenarCombo(ByRef ddl As DropDownList, storeProcedure As String, value As String, text As String)
        Dim objCon As conexion

        Try
            objCon = New conexion
            ' The value and text arguments name columns of the returned data; they must be set
            ' before DataBind so each item takes its value and label from them.
            ddl.DataValueField = value
            ddl.DataTextField = text
            ddl.DataSource = objCon.execStoreProcedure(storeProcedure, Nothing, Nothing, "", True)
            ddl.DataBind()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
    Public Function cargarImagen(ByRef fuFoto As FileUpload, direccionArchivo As String) As Boolean
        Dim RutaQueraGuardar As String
        Dim Extencionvalida As Boolean
        Dim ExtencionesValidas() As String
        Dim Tamaño As Integer
        RutaQueraGuardar = Request.PhysicalApplicationPath
        Extencionvalida = False
        Tamaño = fuFoto.PostedFile.ContentLength

        If fuFoto.HasFile Then
            Dim extension As String
            ' Lowercasing lets an upload named FOTO.JPG match ".jpg" in the list below.
            extension = System.IO.Path.GetExtension(fuFoto.FileName).ToLower
            ExtencionesValidas = New String() {".jpg", ".jpeg", ".png", ".gif", ".bmp", ".pdf"}
            For Each Texto As String In ExtencionesValidas
                If extension = Texto Then Extencionvalida = True
            Next
            ' The size limit is strict and counted in bytes, so a valid-extension file of exactly
            ' 2,100,000 bytes skips this branch and gets the size message.
            If Extencionvalida And Tamaño < 2100000 Then
                Try
                    ' The file is stored under direccionArchivo inside Imagenes, not under the
                    ' name it was uploaded with.
                    fuFoto.PostedFile.SaveAs(RutaQueraGuardar + "Imagenes\" + direccionArchivo)
                Catch ex As Exception
                    MsgBox("La Imagen no se pudo Cargar")
                    Return False
                End Try
            ElseIf Extencionvalida = False Then
                MsgBox("La extencion del archivo no es valida")
                Return False
            Else
                MsgBox("La imagen excede los 2Mb permitidos")
                Return False
            End If
            Return True
        Else
            MsgBox("No se ha cargado ninguna imagen")
            Return False
        End If
    End Function
End Class
