' Checks an active level-3 user's name and password against the user table joined with the school
' catalog. On a match it stores the school key, school description and user name in session and
' redirects to the enrollment page. ValidaUsuario fills the page-wide DataSet and returns its row
' count, and the click handler reads the school back from a grid bound to those same rows.
Imports System.Web.Configuration
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls


Partial Public Class Login_mat_a
    Inherits System.Web.UI.Page
    Dim Conn As New SqlConnection(WebConfigurationManager.ConnectionStrings("sreConn").ConnectionString)
    Dim btycuenta As Byte
    Dim btycuentaCertificado As Byte
    Dim CelEscuela As TableCell
    Dim CeldasEscuela As TableCellCollection
    Dim CelEscuelad As TableCell
    Dim CeldasEscuelad As TableCellCollection
    Dim DsValidaUsuario As New DataSet
    Dim DsValidaUsuarioCertificado As New DataSet


    ''' <summary>
    ''' Returns the count of distinct school rows as a Byte, and CByte throws an OverflowException
    ''' above 255.
    ''' </summary>
    Private Function ValidaUsuario(Usuario As String, Pwd As String)
        Using Conn
            Dim DadValida As New SqlDataAdapter("SELECT DISTINCT Usuarios.Escuela, CAT_ESCUELA.DESCRIPCION FROM Usuarios INNER JOIN CAT_ESCUELA ON Usuarios.Escuela = CAT_ESCUELA." + _
                                                "CLAVE  WHERE Usuarios.Usuario = @Usuario AND Usuarios.Contraseña = @Pwd" + _
                                                " AND Usuarios.Nivel = '3' AND Usuarios.Situacion = 'A'", Conn)
            DadValida.SelectCommand.Parameters.AddWithValue("@Usuario", Usuario)
            DadValida.SelectCommand.Parameters.AddWithValue("@Pwd", Pwd)
            DadValida.Fill(DsValidaUsuario, "Usuario")
            Return CByte(DsValidaUsuario.Tables("Usuario").Rows.Count)
        End Using
    End Function


    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Protected Sub btnValidar_Click(sender As Object, e As EventArgs) Handles btnValidar.Click
        btycuenta = ValidaUsuario(txtUsuario.Text, txtPwd.Text)
        txtprueba.Text = btycuenta
        Select Case btycuenta
            Case 0
                lblError.Text = "¡Usuario o contraseña incorrecta, favor de intentarlo de nuevo!"
                lblError.Visible = True
            ' When several schools match, only the first row is used, and the query has no ORDER
            ' BY to decide which row that is.
            Case Is <> 0
                lblError.Visible = False
                dgUsuario.DataSource = DsValidaUsuario.Tables("Usuario")
                dgUsuario.DataBind()
                ' Index 0 makes SelectedRow the first bound row. Its cells 0 and 1 hold the school
                ' key and description as long as the grid shows the query columns in order.
                dgUsuario.SelectedIndex = 0
                CeldasEscuela = dgUsuario.SelectedRow.Cells
                CelEscuela = CeldasEscuela(0)
                CeldasEscuelad = dgUsuario.SelectedRow.Cells
                CelEscuelad = CeldasEscuela(1)
                Session("Escuela") = CelEscuela.Text
                Session("Escuelad") = CelEscuelad.Text
                Session("strUsuario") = txtUsuario.Text
                ' Session values are written before the redirect so the next page can read them.
                Response.Redirect("matricula_alu.aspx")

        End Select
        

    End Sub

End Class
