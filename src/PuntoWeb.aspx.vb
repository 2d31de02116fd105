Imports System.Data.SqlClient
Public Class PuntoWeb
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' On the first request only, this stamps the sale date, loads the next ticket number into
    ''' lblIdVenta and shows the current cart; postbacks skip it, so those labels keep their earlier
    ''' text.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            lblFecha.Text = DateTime.Now
            CountTiket()
            VerCarro()
        End If
    End Sub
    Sub PricexCantida()
        Try
            Dim Pagar As Decimal
            ' Multiplies the sale price by the typed quantity, e.g. 12.50 × 3 gives 37.50 in
            ' lblPagar, which InserCarro later sends as @total; if either text fails to convert,
            ' lblPagar keeps its earlier value.
            Pagar = (CDec(lblPVenta.Text) * CDec(txtCantidad.Text))
            lblPagar.Text = Pagar
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Looks up one product by code through the BProduc procedure and copies columns 1 to 6 of the
    ''' first returned row into the labels that PricexCantida, TranStockVenta and InserCarro read
    ''' next.
    ''' </summary>
    Sub ConsultaCod(ByVal codigo As String)
        Try
            Dim Conn As conexion
            Dim Conexion As SqlConnection
            Conn = New conexion
            Conexion = Conn.ObtenerConexion()
            Using Conexion
                Conexion.Open()
                Dim cmd As New SqlCommand
                cmd.Connection = Conexion
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "BProduc"
                cmd.Parameters.Add(New SqlParameter("@Cod", SqlDbType.VarChar)).Value = codigo
                Dim da As New SqlDataAdapter()
                Dim ds As New DataSet
                da.SelectCommand = cmd
                da.Fill(ds)
                ' An unknown code returns no rows, so indexing Rows(0) throws, and the rethrow
                ' below stops cmdAdd_Click before pricing or stock changes run.
                lblNombre.Text = ds.Tables(0).Rows(0).Item(1)
                lblDescripcion.Text = ds.Tables(0).Rows(0).Item(2)
                lblPUnitario.Text = Format(ds.Tables(0).Rows(0).Item(3), "C")
                lblPVenta.Text = Format(ds.Tables(0).Rows(0).Item(4), "C")
                lblStock.Text = ds.Tables(0).Rows(0).Item(5)
                lblIdProducto.Text = ds.Tables(0).Rows(0).Item(6)
            End Using

        Catch ex As Exception
            MsgBox("no exiten datos" & ex.ToString)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Writes the sale header from the date label, the cart total and fixed values "E" for payment
    ''' type and 0 for invoiced.
    ''' </summary>
    Sub InsertVentas()
        Try
            Dim Connex As conexion
            Dim Con As SqlConnection
            Connex = New conexion
            Con = Connex.ObtenerConexion()
            Using Con
                Dim cmd As New SqlCommand
                cmd.Connection = Con
                cmd.Connection.Open()
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "InsertVentas"
                cmd.Parameters.AddWithValue("@iduser", Val(lblIdUser.Text))
                cmd.Parameters.AddWithValue("@fecha", CDate(lblFecha.Text))
                ' With an empty cart, VerCarro leaves lblTotal as "", so CDec throws; the catch
                ' then rethrows, which ends cmdGuardar_Click before the detail insert and cart
                ' deletion.
                cmd.Parameters.AddWithValue("@total", CDec(lblTotal.Text))
                cmd.Parameters.AddWithValue("@tipopago", "E")
                cmd.Parameters.AddWithValue("@facturado", 0)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox("Error el total=0 no se guarda! ok", MsgBoxStyle.Information)
            MsgBox(ex.ToString)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Runs InsertVentaDetalle with no parameters. Its catch does not rethrow, so cmdGuardar_Click
    ''' still goes on to DeleteCarro after a failure here.
    ''' </summary>
    Sub InsertVentasDetalles()
        Try
            Dim Conx As conexion
            Dim Con As SqlConnection
            Conx = New conexion
            Con = Conx.ObtenerConexion()
            Using Con
                Dim cmd As New SqlCommand
                cmd.Connection = Con
                cmd.Connection.Open()
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "InsertVentaDetalle"
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical)
            MsgBox("error en la tabla venta detalle")
        End Try
    End Sub
    ''' <summary>
    ''' Adds the current product line to the cart from the values left in the labels by ConsultaCod,
    ''' PricexCantida and TranStockVenta, then refreshes the grid and total.
    ''' </summary>
    Sub InserCarro()
        Try
            Dim Conx As conexion
            Dim Con As SqlConnection
            Conx = New conexion
            Con = Conx.ObtenerConexion()
            Using Con
                Con.Open()
                Dim cmd As New SqlCommand
                cmd.Connection = Con
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "InsertProductos"
                cmd.CommandText = "Icarro"
                ' Every label read below must hold text that CInt or CDec can convert; any that
                ' does not jumps to the catch, and no row is added.
                cmd.Parameters.AddWithValue("@idventa", CInt(lblIdVenta.Text))
                cmd.Parameters.AddWithValue("@idproducto", CInt(lblIdProducto.Text))
                cmd.Parameters.AddWithValue("@iduser", CInt(lblIdUser.Text))
                cmd.Parameters.AddWithValue("@idcliente", CInt(lblIdCliente.Text))
                cmd.Parameters.AddWithValue("@punitario", CDec(lblPUnitario.Text))
                cmd.Parameters.AddWithValue("@pventa", CDec(lblPVenta.Text))
                cmd.Parameters.AddWithValue("@cantidad", CInt(txtCantidad.Text))
                cmd.Parameters.AddWithValue("@subtotal", CDec(lblSub.Text))
                cmd.Parameters.AddWithValue("@iva", CDec(lblIva.Text))
                cmd.Parameters.AddWithValue("@descuento", CDec(lblDescuento.Text))
                cmd.Parameters.AddWithValue("@total", CDec(lblPagar.Text))
                cmd.Parameters.AddWithValue("@codigo", txtCod.Text)
                cmd.ExecuteNonQuery()
            End Using
            ' Rebinding after the insert makes the new line and the new total appear in the same
            ' response.
            VerCarro()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Sub CountTiket()
        Try
            Dim Connx As conexion
            Dim Con As SqlConnection
            Connx = New conexion
            Con = Connx.ObtenerConexion()
            Dim ds As New DataSet
            ' Fill opens and closes the connection itself, so no explicit Open is needed here; the
            ' first cell of the result becomes the ticket id used as @idventa.
            Dim da As New SqlDataAdapter("CountTiket", Con)
            da.Fill(ds)
            lblIdVenta.Text = ds.Tables(0).Rows(0).Item(0)
        Catch ex As Exception
            MsgBox("Error no hay sistema verifique el Internet:codigo de error: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the cart rows to the grid and sums column 5 of each row into lblTotal, e.g. rows of 10
    ''' and 5.5 give 15.5, shown in currency format.
    ''' </summary>
    Sub VerCarro()
        Try
            Dim Connx As conexion
            Dim Con As SqlConnection
            Connx = New conexion
            Con = Connx.ObtenerConexion()
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter("VerCarro", Con)

            da.Fill(ds)
            dgDatos.DataSource = ds
            dgDatos.DataBind()
            Dim i As Integer
            Dim Suma As Decimal = 0
            ' Cleared first, so an empty cart leaves lblTotal as "", because the loop that sets it
            ' never runs.
            lblTotal.Text = ""
            For i = 0 To ds.Tables(0).Rows.Count - 1
                ' Val reads the leading numeric part of the cell's text, so it is used here in
                ' place of a strict conversion.
                Suma = Suma + Val(ds.Tables(0).Rows(i).Item(5))
                lblTotal.Text = Format(Suma, "C")
            Next
        Catch ex As Exception

        End Try
    End Sub
    Sub DeleteCarro()
        Try
            Dim Conx As conexion
            Dim Con As SqlConnection
            Conx = New conexion
            Con = Conx.ObtenerConexion()
            Dim cmd As New SqlCommand
            cmd.Connection = Con
            cmd.Connection.Open()
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "DeleteCarro"
            cmd.ExecuteNonQuery()
            ' Rebinding after the delete shows the emptied cart and resets the total before the
            ' next ticket starts.
            VerCarro()
            cmd.Dispose()
            Con.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Sub TranStockVenta()
        Try
            Dim Conx As conexion
            Dim Con As SqlConnection
            Conx = New conexion
            Con = Conx.ObtenerConexion()
            Dim cmd As New SqlCommand
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "TranStockVenta"
            Dim parId As New SqlParameter("@idproducto", SqlDbType.Int)
            parId.Value = CInt(lblIdProducto.Text)
            Dim parCantidad As New SqlParameter("@cantidad", SqlDbType.Int)
            parCantidad.Value = CInt(txtCantidad.Text)
            Dim parStock As New SqlParameter("@stock", SqlDbType.Int)
            parStock.Direction = ParameterDirection.Output
            cmd.Parameters.Add(parId)
            cmd.Parameters.Add(parCantidad)
            cmd.Parameters.Add(parStock)
            ' The connection is opened before the Using block, yet the block still disposes it
            ' when the call ends.
            Con.Open()
            Using Con
                cmd.ExecuteNonQuery()
                ' Output parameter values are only filled after ExecuteNonQuery returns, so this
                ' read must come after the call.
                lblStock.Text = Val(parStock.Value)
            End Using
        Catch ex As Exception
            MsgBox("Stock Agotado", MsgBoxStyle.Information)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: the lookup fills the labels that pricing, the stock change and the cart
    ''' insert read. Because ConsultaCod and TranStockVenta rethrow, a failure in either skips every
    ''' later step.
    ''' </summary>
    Protected Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles cmdAdd.Click
        Try
            ConsultaCod(txtCod.Text)
            PricexCantida()
            TranStockVenta()
            InserCarro()
        Catch ex As Exception

        End Try
    End Sub

    Protected Sub dgDatos_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles dgDatos.PageIndexChanging
        ' GridView paging needs the new index set and the data bound again, or the page shown does
        ' not change.
        dgDatos.PageIndex = e.NewPageIndex
        VerCarro()
    End Sub

    ''' <summary>
    ''' Saves the header, then the details, clears the cart and fetches the next ticket number. An
    ''' exception from InsertVentas skips all three later steps.
    ''' </summary>
    Protected Sub cmdGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles cmdGuardar.Click
        Try
            InsertVentas()
            InsertVentasDetalles()
            DeleteCarro()
            CountTiket()
        Catch ex As Exception

        End Try
    End Sub
End Class
