' Shows the subjects of a study program picked from a list limited to the user's school. Each load
' copies the school key and description from session into labels. Only the first request fills the
' program list, filtered by that label text. The button reads the selected program's subjects from
' a second database into a grid.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.Configuration

Public Class consulta_ua
    Inherits System.Web.UI.Page
        Dim Conn As New SqlConnection(WebConfigurationManager.ConnectionStrings("sreConn").ConnectionString)
        Dim DsProgramas As New DataSet
        Dim DsUa As New DataSet

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblEscuela.Text = Session("Escuela")
        lblEscuelad.Text = Session("Escuelad")
        getCargaPrograma()
    End Sub

    Private Sub getCargaPrograma()

        Using Conn
            ' The connection opens on every load, postbacks included, and the Using block disposes
            ' it when the method ends.
            Conn.Open()
            If (IsPostBack = False) Then
                Dim DadPro As New SqlDataAdapter("SELECT CvePrograma, DescripcionPrograma  FROM Cat_Programa  WHERE CveEscuela = @CveEscuela ORDER BY 2", Conn)
                DadPro.SelectCommand.Parameters.AddWithValue("@CveEscuela", lblEscuela.Text)
                DadPro.Fill(DsProgramas, "Programas")
                ddlProgramas.DataSource = DsProgramas.Tables("Programas").DefaultView
                ddlProgramas.DataBind()
                Conn.Close()
            End If
        End Using

    End Sub


    Protected Sub btnSafe_Click(sender As Object, e As EventArgs) Handles btnSafe.Click
        ' A new connection is needed here because the load handler has already disposed the
        ' field's connection on this postback.
        Conn = New SqlConnection(WebConfigurationManager.ConnectionStrings("academicConn").ConnectionString)

        Using Conn

            Dim DadPro As New SqlDataAdapter("SELECT CLAVE, OBLIG AS [OBLIGATORIA / OPTATIVA], ASIGNATURAS, CREDITOS, HORAS_SEM AS [HORAS / SEMESTRE], CURSO, SEMESTRE,  Situacion AS SITUACION, Capturo AS CAPTURO, FechaCaptura AS [FECHA CAPTURA], CreditosR17 AS [CREDITOS 17]  FROM Materias  WHERE Cve_programa = @CvePrograma ORDER BY ASIGNATURAS", Conn)
            DadPro.SelectCommand.Parameters.AddWithValue("@CvePrograma", ddlProgramas.SelectedValue)
            ' Fill opens the closed connection and closes it again itself, so no explicit Open is
            ' needed.
            DadPro.Fill(DsUa, "UA")
            dgUa.DataSource = DsUa.Tables("UA").DefaultView
            dgUa.DataBind()
            dgUa.Visible = True
        End Using

    End Sub

    End Class
