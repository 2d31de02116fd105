Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports MySqlConnector
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the running site (./start.sh) as a browser would: keeps the session's cookie, posts a
''' page's form back with its fields, and closes the message boxes that the request opens on the
''' server's display :99.
''' </summary>
Public Class Navegador
    Private ReadOnly cliente As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {
        .BaseAddress = New Uri("http://127.0.0.1:8080/"), .Timeout = TimeSpan.FromMinutes(3)}

    ''' <summary>The last page's HTML and address.</summary>
    Public Html As String
    Public Url As Uri
    ''' <summary>How many message boxes the last request opened.</summary>
    Public Cajas As Integer

    Public Function Abrir(pagina As String) As String
        Return Leer(cliente.GetAsync(pagina))
    End Function

    ''' <summary>
    ''' Posts the form back as a browser does: every field with its current value, those given
    ''' replacing them, and a file when one is given (field name, file name, bytes).
    ''' </summary>
    Public Function Enviar(cambios As Dictionary(Of String, String), Optional archivo As Tuple(Of String, String, Byte()) = Nothing) As String
        Dim campos As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input [^>]*>")
            Dim tipo = Atributo(m.Value, "type")
            If tipo = "hidden" OrElse tipo = "text" OrElse tipo = "password" Then campos(Atributo(m.Value, "name")) = Atributo(m.Value, "value")
        Next
        For Each m As Match In Regex.Matches(Html, "<select [^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim opcion = Regex.Match(m.Groups(1).Value, "<option [^>]*selected[^>]*>")
            If Not opcion.Success Then opcion = Regex.Match(m.Groups(1).Value, "<option [^>]*>")
            If opcion.Success Then campos(Atributo(m.Value, "name")) = Atributo(opcion.Value, "value")
        Next
        For Each c In cambios
            campos(c.Key) = c.Value
        Next
        Dim cuerpo As New MultipartFormDataContent
        For Each c In campos
            cuerpo.Add(New StringContent(c.Value), c.Key)
        Next
        If archivo IsNot Nothing Then cuerpo.Add(New ByteArrayContent(archivo.Item3), archivo.Item1, archivo.Item2)
        Return Leer(cliente.PostAsync(Regex.Replace(Url.AbsolutePath, "^/", ""), cuerpo))
    End Function

    Private Function Leer(peticion As Task(Of HttpResponseMessage)) As String
        Cajas = 0
        Do Until peticion.Wait(300)
            For Each ventana In Xdotool("search --onlyvisible --name WebPdv").Split(ChrW(10), StringSplitOptions.RemoveEmptyEntries)
                Xdotool("key --window " & ventana & " Return")
                Cajas += 1
            Next
        Loop
        Url = peticion.Result.RequestMessage.RequestUri
        Html = WebUtility.HtmlDecode(peticion.Result.Content.ReadAsStringAsync().Result)
        Return Html
    End Function

    ''' <summary>The checkout's folder, where start.sh is.</summary>
    Public Shared Function Raiz() As String
        Dim carpeta = AppContext.BaseDirectory
        Do Until File.Exists(Path.Combine(carpeta, "start.sh"))
            carpeta = Path.GetDirectoryName(carpeta.TrimEnd("/"c))
        Loop
        Return carpeta
    End Function

    ''' <summary>The first value that the query, with its values as @p0, @p1..., gives on the site's MariaDB.</summary>
    Public Shared Function Consultar(sql As String, ParamArray valores() As Object) As Object
        Using cn As New MySqlConnection("Server=" & Path.Combine(Raiz(), ".run", "mariadb.sock") & ";Protocol=Unix;User ID=root;Database=WebPdv")
            cn.Open()
            Dim cmd As New MySqlCommand(sql, cn)
            For i = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Shared Function Atributo(etiqueta As String, nombre As String) As String
        Return Regex.Match(etiqueta, " " & nombre & "=""([^""]*)""").Groups(1).Value
    End Function

    Private Shared Function Xdotool(argumentos As String) As String
        Dim info As New ProcessStartInfo("xdotool", argumentos) With {.RedirectStandardOutput = True}
        info.Environment("DISPLAY") = ":99"
        Using p = Process.Start(info)
            Dim salida = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return salida
        End Using
    End Function
End Class
