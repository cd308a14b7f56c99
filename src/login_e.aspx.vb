' Checks a user name and password typed into the page against the Usuarios table, accepting only
' rows whose Nivel is "3". ValidaUsuario fills the shared DsValidaUsuario field, and the button
' handler then reads it. On a match, the handler binds that table to dgUsuario and stores the
' first cell of the first row in Session("Registro"). It then redirects to menu.aspx. If nothing
' matches, it shows an error label instead.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports System.Web.Configuration


Public Class login_e
    Inherits System.Web.UI.Page


    Dim Conn As New SqlConnection(WebConfigurationManager.ConnectionStrings("sreConn").ConnectionString)
    Dim btycuenta As Byte
    Dim btycuentaCertificado As Byte
    Dim CelRegistro As TableCell
    Dim CeldasRegistro As TableCellCollection
    Dim DsValidaUsuario As New DataSet

    Private Function ValidaUsuario(ByVal Usuario As String, ByVal Pwd As String)
        ' Sent as a string parameter, so only rows with this Nivel value count as a match.
        Dim Nivel As String = "3"

        Dim Adp As SqlDataAdapter


        Using Conn
            Adp = New SqlDataAdapter("SELECT *  FROM Usuarios  WHERE Usuario = @Usuario AND Contraseña = @Contrasena AND Nivel= @Nivel", Conn)
            Adp.SelectCommand.Parameters.AddWithValue("@Usuario", Usuario)
            Adp.SelectCommand.Parameters.AddWithValue("@Contrasena", Pwd)
            Adp.SelectCommand.Parameters.AddWithValue("@Nivel", Nivel)

            Adp.Fill(DsValidaUsuario, "Usuario")

            Return CByte(DsValidaUsuario.Tables("Usuario").Rows.Count)
        End Using


    End Function

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub btnValidar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnValidar.Click


        btycuenta = ValidaUsuario(txtUsuario.Text, txtPwd.Text) 'Valida que exista el usuario en la base de datos


        ' A count of 0 means nothing matched; any other count takes the success branch.
        Select Case btycuenta 'Si existe el usuario y la contraseña 

            Case 0
                lblError.Text = "Usuario o contraseña incorrecto, intente de nuevo! "
                lblError.Visible = True
            Case Is <> 0
                lblError.Visible = False
                dgUsuario.DataSource = DsValidaUsuario.Tables("Usuario")
                dgUsuario.DataBind()
                ' Index 0 exists here because at least one row was returned, so SelectedRow is the
                ' first bound row.
                dgUsuario.SelectedIndex = 0

                CeldasRegistro = dgUsuario.SelectedRow.Cells
                CelRegistro = CeldasRegistro.Item(0)

                ' Cell 0 holds the first column that SELECT * returns from Usuarios.
                Session("Registro") = CelRegistro.Text

                ' The session value is set before this line because Redirect ends the response.
                Response.Redirect("menu.aspx") 'Redirección de datos

        End Select

        ' Buscamos primero el registro en la BD, validamos al usuario y si es valido redireccionamos

    End Sub

End Class
