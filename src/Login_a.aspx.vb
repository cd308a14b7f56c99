' Sends every request for this page straight on to the address stored under the urlLoginAlumno
' application setting. ValidaUsuario looks up a student by Registro and Pwd in the Alumnos table
' and fills the shared DsValidaUsuario field, so a caller reads the matched rows from there.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports System.Web.Configuration


Public Class Login_a
    Inherits System.Web.UI.Page


    Dim Conn As New SqlConnection(WebConfigurationManager.ConnectionStrings("sreConn").ConnectionString)
    Dim btycuenta As Byte
    Dim btycuentaCertificado As Byte
    Dim CelRegistro As TableCell
    Dim CeldasRegistro As TableCellCollection
    Dim DsValidaUsuario As New DataSet
    Dim DsValidaUsuarioCertificado As New DataSet

    ''' <summary>
    ''' Returns the number of matching Alumnos rows as a Byte, and leaves those rows in
    ''' DsValidaUsuario under the table name Usuario.
    ''' </summary>
    Private Function ValidaUsuario(ByVal Usuario As String, ByVal Pwd As String)
        Dim Adp As SqlDataAdapter

        Using Conn
            Adp = New SqlDataAdapter("SELECT Registro, Curp  FROM Alumnos  WHERE Registro = @Registro AND Pwd = @Pwd", Conn)
            Adp.SelectCommand.Parameters.AddWithValue("@Registro", Usuario)
            Adp.SelectCommand.Parameters.AddWithValue("@Pwd", Pwd)

            Adp.Fill(DsValidaUsuario, "Usuario")

            Return CByte(DsValidaUsuario.Tables("Usuario").Rows.Count)
        End Using


    End Function

    Protected Sub btnValidar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnValidar.Click

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        ' With the default overload, Response.Redirect ends the current response, so no later page
        ' processing runs.
        Response.Redirect(WebConfigurationManager.AppSettings("urlLoginAlumno"))

    End Sub

End Class
