Imports System.Configuration
Imports System.Data.SqlClient

''' <summary>
''' Connection to the shop's database, on the connection string "conexion" of Web.config.
''' </summary>
Public Class conexion

    ''' <summary>
    ''' A new, closed connection; the caller opens it where it needs to.
    ''' </summary>
    Public Function ObtenerConexion() As SqlConnection
        Return New SqlConnection(ConfigurationManager.ConnectionStrings("conexion").ConnectionString)
    End Function

    ''' <summary>
    ''' Runs the procedure on its own connection, campos(i) naming the parameter of valores(i);
    ''' a value left Nothing goes as NULL. With retornar the rows come back in the DataSet, in a
    ''' table named tabla when it is not empty.
    ''' </summary>
    Public Function execStoreProcedure(ByVal procedure As String, ByVal campos() As String, ByVal valores() As Object, ByVal tabla As String, ByVal retornar As Boolean) As DataSet
        Dim ds As New DataSet
        Using cn As SqlConnection = ObtenerConexion()
            Dim cmd As New SqlCommand(procedure, cn)
            cmd.CommandType = CommandType.StoredProcedure
            If campos IsNot Nothing Then
                For i As Integer = 0 To campos.Length - 1
                    cmd.Parameters.AddWithValue(campos(i), If(valores(i), DBNull.Value))
                Next
            End If
            If retornar Then
                Dim da As New SqlDataAdapter(cmd)
                If tabla = "" Then da.Fill(ds) Else da.Fill(ds, tabla)
            Else
                cn.Open()
                cmd.ExecuteNonQuery()
            End If
        End Using
        Return ds
    End Function
End Class
