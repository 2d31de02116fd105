' Runs the warehouse catalog page: every query fills the single grid dgProductos from a stored
' procedure, whether it is the full stock list, a search by code or a filter by department. The
' add form sends the typed product to InsertProductos and then shows it again by code. Combos and
' the first listing load only on the first request, so later postbacks keep what the user
' selected. txtStock and lblTotal are shared: the department query writes a row count into
' txtStock, which the insert later reads as stock, and lblTotal holds either a sum or a selected
' cell.
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class CatAlmacen
    Inherits System.Web.UI.Page

    Protected Sub cmdAdicionar_Click(sender As Object, e As EventArgs) Handles cmdAdicionar.Click


        ' Besides inserting, InserProducto replaces the grid contents with the new product looked
        ' up by its code.
        InserProducto()

    End Sub
    ''' <summary>
    ''' Binds the full VerStock result and adds column index 8 of every row into lblTotal; for rows
    ''' holding 10.5 and 4 the label shows 14.5.
    ''' </summary>
    Sub verproductos()
        Try
            Dim objCon As New conexion
            Dim cn As SqlConnection = objCon.ObtenerConexion
            Dim dsLista As New DataSet
            ' The adapter gets an unopened connection, so Fill opens it and closes it again by
            ' itself.
            Dim da As New SqlDataAdapter("VerStock", cn)
            da.Fill(dsLista)
            Dim contador As Integer
            dgProductos.DataSource = dsLista
            dgProductos.DataBind()

            Dim total As Decimal
            total = 0
            For contador = 0 To dsLista.Tables(0).Rows.Count - 1
                ' Val reads only the leading numeric part of the value, so text that is not a
                ' number adds 0. With no rows the loop never runs and lblTotal keeps its earlier
                ' text.
                total += Val(dsLista.Tables(0).Rows(contador).Item(8))
                lblTotal.Text = total
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows only the products that BuscaProducto returns for the code, replacing whatever the grid
    ''' listed before.
    ''' </summary>
    Sub ConsultaCod(ByVal codigo As String)
        Try
            Dim objCon As New conexion
            Using cn As SqlConnection = objCon.ObtenerConexion
                cn.Open()
                Dim cmd As New SqlCommand
                cmd.Connection = cn
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "BuscaProducto"
                cmd.Parameters.Add(New SqlParameter("@Cod", SqlDbType.VarChar)).Value = codigo
                Dim da As New SqlDataAdapter
                Dim dsLista As New DataSet
                da.SelectCommand = cmd
                da.Fill(dsLista)
                dgProductos.DataSource = dsLista
                dgProductos.DataBind()
            End Using
        Catch ex As Exception
            MsgBox("no exiten datos" & ex.ToString)
        End Try

    End Sub

    Sub ConsultaDep()
        Try
            Dim objCon As New conexion
            Using cn As SqlConnection = objCon.ObtenerConexion
                cn.Open()
                Dim cmd As New SqlCommand
                cmd.Connection = cn
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "VerStockDep"
                ' Val of an empty selection yields 0, which is then sent as the department id.
                cmd.Parameters.Add(New SqlParameter("@iddep", SqlDbType.Int)).Value = Val(cboDep2.SelectedValue)
                Dim da As New SqlDataAdapter
                Dim dsLista As New DataSet
                da.SelectCommand = cmd
                da.Fill(dsLista)
                dgProductos.DataSource = dsLista
                dgProductos.DataBind()
            End Using
            ' The number of rows now in the grid is written into txtStock, the same box that
            ' InserProducto later sends as @stock.
            txtStock.Text = dgProductos.Rows.Count

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' CInt and CDec throw on empty or non-numeric input before ExecuteNonQuery runs, so nothing is
    ''' inserted and the error text is shown.
    ''' </summary>
    Sub InserProducto()

        Try
            Dim objCon As New conexion
            Using cn As SqlConnection = objCon.ObtenerConexion
                cn.Open()
                Dim cmd As New SqlCommand
                cmd.Connection = cn
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "InsertProductos"
                cmd.Parameters.AddWithValue("@cod", txtCodigo.Text)
                cmd.Parameters.AddWithValue("@nombre", txtNombre.Text)
                cmd.Parameters.AddWithValue("@descripcion", txtDescripcion.Text)
                cmd.Parameters.AddWithValue("@iddep", CInt(cboDep.SelectedValue))
                cmd.Parameters.AddWithValue("@idunidad", CInt(cboUnidad.SelectedValue))
                cmd.Parameters.AddWithValue("@punitario", CDec(txtPunitario.Text))
                cmd.Parameters.AddWithValue("@precioventa", CDec(txtPVenta.Text))
                cmd.Parameters.AddWithValue("@stock", CInt(txtStock.Text))
                MsgBox("codigo" & txtCodigo.Text & "nombre" & txtNombre.Text & "descrip" & txtDescripcion.Text & "dep" & CInt(cboDep.SelectedValue) & "Unidad" & CInt(cboUnidad.SelectedValue) & "Punitario" & CDec(txtPunitario.Text) & "Pventa" & CDec(txtPVenta.Text) & "Stock" & CInt(txtStock.Text))
                cmd.ExecuteNonQuery()
            End Using
            ' Runs after the Using block has closed the insert connection, and opens a new one of
            ' its own.
            ConsultaCod(txtCodigo.Text)
            MsgBox("Producto Adicionado al Almacen!", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


    End Sub


    ''' <summary>
    ''' Fills the three combos only on the first request; cboDep and cboDep2 share the cboDep
    ''' source.
    ''' </summary>
    Protected Sub cmdAdicionar_Load(sender As Object, e As EventArgs) Handles cmdAdicionar.Load
        If IsPostBack = True Then Return
        CType(Me.Master, Site).llenarCombo(cboUnidad, "cboUnida", "idunidad", "descripcion")
        CType(Me.Master, Site).llenarCombo(cboDep, "cboDep", "iddep", "descripcion")
        CType(Me.Master, Site).llenarCombo(cboDep2, "cboDep", "iddep", "descripcion")
    End Sub

    Protected Sub cmdConNom_Click(sender As Object, e As EventArgs) Handles cmdConNom.Click

        verproductos()

    End Sub

    Protected Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        ' Adds the selected entry only when no item already has its value, so duplicates are not
        ' created.
        If cboDep.Items.FindByValue(cboDep.SelectedValue) Is Nothing Then
            cboDep.Items.Add(New ListItem(cboDep.SelectedItem.Text, cboDep.SelectedValue))
        End If
    End Sub

    Protected Sub cboDep2_TextChanged(sender As Object, e As EventArgs) Handles cboDep2.TextChanged

        ConsultaDep()

    End Sub

    Protected Sub dgProductos_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles dgProductos.PageIndexChanging
        dgProductos.PageIndex = e.NewPageIndex
        ' Rebinds from VerStock, so changing the page shows the full list even after a search by
        ' code or department.
        verproductos()
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If IsPostBack = True Then Return
        verproductos()
    End Sub


    Protected Sub cmdCod_Click(sender As Object, e As EventArgs) Handles cmdCod.Click
        ConsultaCod(txtCod.Text)
    End Sub

    Protected Sub dgProductos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles dgProductos.SelectedIndexChanged
        ' Overwrites the stock sum in lblTotal with the text of the selected row's second cell.
        lblTotal.Text = dgProductos.Rows(dgProductos.SelectedIndex).Cells(1).Text
    End Sub

    Protected Sub dgProductos_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles dgProductos.RowDataBound

        ' Only data rows carry a stock field; header and footer rows are skipped. A stock of 6 is
        ' highlighted, while a stock of 5 is not.
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim stock As Single

            stock = DataBinder.Eval(e.Row.DataItem, "stock")

            If (stock > 5) Then
                e.Row.ForeColor = System.Drawing.Color.Red
                e.Row.BackColor = System.Drawing.Color.Yellow
                e.Row.Font.Bold = True
            End If
        End If
    End Sub


End Class
