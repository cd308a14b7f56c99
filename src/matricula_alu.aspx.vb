' Looks up one student by the registration number typed in the text box, limited to the school key
' held in session, and fills three grids with the student's record, grades and advisor. Page_Load
' copies the session school key and name into labels on every request. The click handler then
' reads that key back from the label, so the load step must run first. The handler picks one of
' two query sets by the session user name. Both share the student query, then run grade and
' advisor queries, falling back to a wider advisor query when the fixed period has none.
Imports System
Imports System.Web.UI
Imports System.Data.SqlClient
Public Class matricula_alu
    Inherits System.Web.UI.Page
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim vesc As String = Session("Escuela")
        Dim vescd As String = Session("Escuelad")
        Me.lblEscuela.Text = vesc
        Me.lblEscuelad.Text = vescd


    End Sub

    ''' <summary>
    ''' Every query runs through its own SqlDataAdapter on the shared SqlConn, and Fill opens and
    ''' closes that connection itself, so no explicit Open is needed. The grade and advisor queries
    ''' run only once the student query returns a row for this school.
    ''' </summary>
    Protected Sub btnSafe_Click(sender As Object, e As EventArgs) Handles btnSafe.Click
        Dim vusr As String = Session("strUsuario")
        Dim X As Integer
        Dim dsA As New DataSet
        Dim dsC As New DataSet
        Dim dsCp As New DataSet
        Dim dsCall As New DataSet
        Dim vregistro As String
        vregistro = txtRegistro.Text
        Dim SqlConn As New SqlClient.SqlConnection(WebConfigurationManager.ConnectionStrings("zenvanoConn").ConnectionString)
        ' Because these are inner joins, a student with no matching program, nationality or school
        ' row yields no row and is reported the same as an unknown registration. The school filter
        ' uses the student's own school key, while the ESCUELA column comes through the program's
        ' school.
        Dim DaA As New SqlClient.SqlDataAdapter("SELECT UPPER(Alumnos.ApPaterno + ' ' + Alumnos.ApMaterno + ' ' + Alumnos.Nombres) AS [NOMBRE DEL ALUMNO], UPPER(Alumnos.Curp) AS CURP,  CAT_ESCUELAS.ALIAS AS ESCUELA, UPPER(Cat_Programa.DescripcionPrograma) AS PROGRAMA, UPPER(Cat_Programa.TipoPrograma) AS [TIPO DE PROGRAMA], UPPER(Alumnos.Direccion) AS DIRECCION,  UPPER(Alumnos.MAIL) AS CORREO, UPPER(Alumnos.Telefono) AS TELEFONO, UPPER(CAT_NACIONALIDADES.DescripcionNacionalidad) AS NACIONALIDAD  FROM Alumnos  INNER JOIN  Cat_Programa ON Alumnos.CvePrograma = Cat_Programa.CvePrograma INNER JOIN    CAT_NACIONALIDADES ON Alumnos.CveNacionalidad = CAT_NACIONALIDADES.CveNacionalidad INNER JOIN  CAT_ESCUELAS ON Cat_Programa.CveEscuela = CAT_ESCUELAS.CLAVE WHERE     Alumnos.Registro = @registro AND Alumnos.CveEscuela = @escuela", SqlConn)
        DaA.SelectCommand.Parameters.AddWithValue("@registro", vregistro)
        DaA.SelectCommand.Parameters.AddWithValue("@escuela", lblEscuela.Text)

        ' The two listed user names get a reduced grade query without scores or professors and a
        ' different fixed advisor period; every other user takes the Else branch.
        If vusr = "cenlex" Or vusr = "serviciomedico" Then
            'Datos del alumno
            DaA.Fill(dsA, "Alumno")
            ' X only decides between the error message and the result grids.
            X = dsA.Tables("Alumno").Rows.Count
            ' Fixed period key concatenated into the advisor query below; changing it moves which
            ' period counts as current for these users.
            Dim VperA As String = "P2.18"
            If X = 0 Then

                ' HtmlEncode makes the typed registration render as plain text inside the label.
                MsgError.Text = "El alumno con registro:  " & Server.HtmlEncode(vregistro) & " No se encuentra registrado en la base de datos, Favor de reportarlo al área de informática de la Dirección Escolar, Ext. 10001, 10002 y 10003"
                MsgError.Visible = True
                ' Hiding the grids keeps rows bound by an earlier search, which the grids keep
                ' across postbacks, from showing under the error.
                dgAlumno.Visible = False
                dgCalificaciones.Visible = False
                dgConsejero.Visible = False

            Else
                MsgError.Visible = False
                dgAlumno.Visible = True
                dgCalificaciones.Visible = True
                dgConsejero.Visible = True

                'Calificaciones
                Dim DaCalif As New SqlClient.SqlDataAdapter("SELECT distinct Inscripciones.Folio AS Folio, Inscripciones.CveMAteria AS CLAVE, UPPER(Materias.ASIGNATURAS) AS MATERIA, Materias.CREDITOS,  CAT_PERIODOS.Descripcion AS PERIODO, Inscripciones.Situacion as SITUACION, CAST(Alumno_Semestre_Consejero.Semestre AS int) AS SEMESTRE  FROM Inscripciones INNER JOIN Alumnos ON Inscripciones.Registro = Alumnos.Registro INNER JOIN CAT_PROGRAMA ON Alumnos.CvePrograma = CAT_PROGRAMA.CvePrograma INNER JOIN  Materias ON Inscripciones.CveMateria = Materias.idMateria INNER JOIN CAT_PERIODOS ON Inscripciones.CvePeriodo = CAT_PERIODOS.CvePeriodo INNER JOIN  Alumno_Semestre_Consejero ON Inscripciones.Registro = Alumno_Semestre_Consejero.Registro AND   Inscripciones.CvePeriodo = Alumno_Semestre_Consejero.CvePeriodo  WHERE Inscripciones.Registro = @registro and Inscripciones.situacion in ('N','E') ORDER BY CAT_PERIODOS.Descripcion", SqlConn)
                DaCalif.SelectCommand.Parameters.AddWithValue("@registro", vregistro)
                DaCalif.Fill(dsCall, "Calificaciones")

                'Consjero   
                Dim DaC As New SqlClient.SqlDataAdapter("SELECT distinct Profesores.GradoProf + '   ' + Profesores.ApPaternoProf + '   ' + Profesores.ApMaternoProf + '   ' + Profesores.NombresProf AS [CONSEJERO ACTUAL]  FROM  Alumno_Semestre_Consejero INNER JOIN  ProfesoresNombramientos ON Alumno_Semestre_Consejero.CveConsejero = ProfesoresNombramientos.NoREG INNER JOIN  Profesores ON ProfesoresNombramientos.RfcProf = Profesores.RFC WHERE  Alumno_Semestre_Consejero.Registro = @registro AND Alumno_Semestre_Consejero.CvePeriodo ='" & VperA & "'", SqlConn)
                DaC.SelectCommand.Parameters.AddWithValue("@registro", vregistro)
                DaC.Fill(dsC, "Consejero")
                Dim Xc As Int16
                ' The table was added as Consejero; DataSet lookup by name ignores case here, so
                ' this finds the same table.
                Xc = dsC.Tables("consejero").Rows.Count

                ' With no advisor for the fixed period, the fallback lists advisors over three
                ' literal period keys. It adds the period and TPlazo columns, so the grid may show
                ' several rows and which period each belongs to.
                If Xc = 0 Then
                    Dim DaCP As New SqlClient.SqlDataAdapter("SELECT distinct Profesores.GradoProf + '   ' + Profesores.ApPaternoProf + '   ' + Profesores.ApMaternoProf + '   ' + Profesores.NombresProf AS [CONSEJERO ACTUAL], Alumno_Semestre_Consejero.CvePeriodo,  alumno_Semestre_Consejero.TPlazo FROM  Alumno_Semestre_Consejero INNER JOIN  ProfesoresNombramientos ON Alumno_Semestre_Consejero.CveConsejero = ProfesoresNombramientos.NoREG INNER JOIN  Profesores ON ProfesoresNombramientos.RfcProf = Profesores.RFC WHERE  Alumno_Semestre_Consejero.Registro = @registro And (Alumno_Semestre_Consejero.cveperiodo = 'p2.17' or Alumno_Semestre_Consejero.cveperiodo = 'p1.18' or Alumno_Semestre_Consejero.cveperiodo = 'p2.18')", SqlConn)
                    DaCP.SelectCommand.Parameters.AddWithValue("@registro", vregistro)
                    DaCP.Fill(dsCp, "ConsejeroAnterior")
                    'dgConsejero Consejero Anterior
                    dgConsejero.DataSource = dsCp.Tables("ConsejeroAnterior").DefaultView
                    dgConsejero.DataBind()
                    dgConsejero.Visible = True
                Else
                    'dgConsejero Consejero Actual
                    dgConsejero.DataSource = dsC.Tables("Consejero").DefaultView
                    dgConsejero.DataBind()
                End If
                'dgAlumno
                dgAlumno.DataSource = dsA.Tables("Alumno").DefaultView
                dgAlumno.DataBind()

                'dgCalificacione
                dgCalificaciones.DataSource = dsCall.Tables("Calificaciones").DefaultView
                dgCalificaciones.DataBind()

            End If
        Else
            'Datos del alumno
            DaA.Fill(dsA, "Alumno")
            X = dsA.Tables("Alumno").Rows.Count
            ' Fixed period key for all other users, concatenated into the advisor query like
            ' VperA.
            Dim vperA2 As String = "P1.18"
            If X = 0 Then

                MsgError.Text = "El alumno con registro:  " & Server.HtmlEncode(vregistro) & " No se encuentra registrado en la base de datos, Favor de reportarlo al área de informática de la Dirección Escolar, Ext. 10001, 10002 y 10003"
                MsgError.Visible = True
                dgAlumno.Visible = False
                dgCalificaciones.Visible = False
                dgConsejero.Visible = False

            Else
                MsgError.Visible = False
                dgAlumno.Visible = True
                dgCalificaciones.Visible = True
                dgConsejero.Visible = True

                'Calificaciones
                Dim DaCalif As New SqlClient.SqlDataAdapter("SELECT DISTINCT Inscripciones.Folio, Inscripciones.CveMateria AS CLAVE, UPPER(Materias.ASIGNATURAS) AS MATERIA, Materias.CREDITOS, Materias.CreditosR17, Inscripciones.Calificacion AS CALIFICACION, CAT_PERIODOS.Descripcion AS PERIODO, Inscripciones.Situacion AS SITUACION, Alumno_Semestre_Consejero.TPlazo, upper(Inscripciones.CveProfesor + ' ' + Profesores.NombresProf + ' ' + Profesores.ApPaternoProf + ' ' + Profesores.ApMaternoProf)  AS PROFESOR  FROM ProfesoresNombramientos INNER JOIN Profesores ON ProfesoresNombramientos.RfcProf = Profesores.RFC INNER JOIN Inscripciones INNER JOIN Alumnos ON Inscripciones.Registro = Alumnos.Registro INNER JOIN Cat_Programa ON Alumnos.CvePrograma = Cat_Programa.CvePrograma INNER JOIN Materias ON Inscripciones.CveMateria = Materias.idMateria INNER JOIN CAT_PERIODOS ON Inscripciones.CvePeriodo = CAT_PERIODOS.CvePeriodo INNER JOIN Alumno_Semestre_Consejero ON CAT_PERIODOS.CvePeriodo = Alumno_Semestre_Consejero.CvePeriodo AND Alumnos.Registro = Alumno_Semestre_Consejero.Registro AND Inscripciones.CvePeriodo = Alumno_Semestre_Consejero.CvePeriodo ON ProfesoresNombramientos.NoREG = Inscripciones.CveProfesor  WHERE Inscripciones.Registro = @registro and Inscripciones.situacion in ('N','E') ORDER BY CAT_PERIODOS.Descripcion", SqlConn)
                DaCalif.SelectCommand.Parameters.AddWithValue("@registro", vregistro)
                DaCalif.Fill(dsCall, "Calificaciones")

                'Consjero   
                Dim DaC As New SqlClient.SqlDataAdapter("SELECT distinct Profesores.GradoProf + '   ' + Profesores.ApPaternoProf + '   ' + Profesores.ApMaternoProf + '   ' + Profesores.NombresProf AS [CONSEJERO ACTUAL], Alumno_Semestre_Consejero.TPlazo As TipoPlazo, Alumno_Semestre_Consejero.CvePeriodo As Periodo FROM  Alumno_Semestre_Consejero INNER JOIN  ProfesoresNombramientos ON Alumno_Semestre_Consejero.CveConsejero = ProfesoresNombramientos.NoREG INNER JOIN  Profesores ON ProfesoresNombramientos.RfcProf = Profesores.RFC WHERE  Alumno_Semestre_Consejero.Registro = @registro AND Alumno_Semestre_Consejero.CvePeriodo ='" & vperA2 & "'", SqlConn)
                DaC.SelectCommand.Parameters.AddWithValue("@registro", vregistro)
                DaC.Fill(dsC, "Consejero")
                Dim Xc As Int16
                Xc = dsC.Tables("consejero").Rows.Count

                If Xc = 0 Then
                    ' Same fallback as the first branch; the three period keys are listed in
                    ' reverse order, which does not change the rows returned.
                    Dim DaCP As New SqlClient.SqlDataAdapter("SELECT distinct Profesores.GradoProf + '   ' + Profesores.ApPaternoProf + '   ' + Profesores.ApMaternoProf + '   ' + Profesores.NombresProf AS [CONSEJERO ACTUAL], Alumno_Semestre_Consejero.CvePeriodo, Alumno_Semestre_Consejero.TPlazo FROM  Alumno_Semestre_Consejero INNER JOIN  ProfesoresNombramientos ON Alumno_Semestre_Consejero.CveConsejero = ProfesoresNombramientos.NoREG INNER JOIN  Profesores ON ProfesoresNombramientos.RfcProf = Profesores.RFC WHERE  Alumno_Semestre_Consejero.Registro = @registro And (Alumno_Semestre_Consejero.cveperiodo = 'p2.18' or Alumno_Semestre_Consejero.cveperiodo = 'p1.18' or Alumno_Semestre_Consejero.cveperiodo = 'p2.17')", SqlConn)
                    DaCP.SelectCommand.Parameters.AddWithValue("@registro", vregistro)
                    DaCP.Fill(dsCp, "ConsejeroAnterior")
                    'dgConsejero Consejero Anterior
                    dgConsejero.DataSource = dsCp.Tables("ConsejeroAnterior").DefaultView
                    dgConsejero.DataBind()
                    dgConsejero.Visible = True
                Else
                    'dgConsejero Consejero Actual
                    dgConsejero.DataSource = dsC.Tables("Consejero").DefaultView
                    dgConsejero.DataBind()
                End If
                'dgAlumno
                dgAlumno.DataSource = dsA.Tables("Alumno").DefaultView
                dgAlumno.DataBind()

                'dgCalificacione
                dgCalificaciones.DataSource = dsCall.Tables("Calificaciones").DefaultView
                dgCalificaciones.DataBind()

            End If
        End If
    End Sub

End Class
