' Shows the academic record of the student whose registration number is held in session. Page_Load
' puts Session("Registro") into the text box, reads it back as the query parameter, and runs five
' parameterized queries over one connection. These cover failed subjects, the current-period
' value, student data, current-period enrollment, and the grade list. The student result is bound
' to dgAlumno and its first row's cells are copied into labels, while grades go to
' dgCalificaciones. The registration is written back to session at the end.
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class trayectoria
    Inherits Page

    ''' <summary>
    ''' These cell fields are reassigned on every load and only serve to copy the student row into
    ''' labels.
    ''' </summary>
    Dim CelNombre As TableCell
    Dim CeldasNombre As TableCellCollection
    Dim CelEscuela As TableCell
    Dim CeldasEscula As TableCellCollection
    Dim CelPrograma As TableCell
    Dim CeldasPrograma As TableCellCollection
    Dim CelCreditos As TableCell
    Dim CeldasCreditos As TableCellCollection
    Dim CelSituacion As TableCell
    Dim CeldasSituacion As TableCellCollection


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim fecha As String
        ' A Nothing session value leaves the text box empty, so every query below then matches on
        ' an empty registration.
        Dim Reg As String = Session("Registro")
        ' "Short Date" follows the current culture's short date pattern.
        fecha = Format(Now, "Short Date")
        lblFecha.Text = fecha
        txtRegistros.Text = Reg

        Dim registro As String
        Dim con As SqlConnection
        Dim daAlumnos As SqlDataAdapter
        Dim dmAlumnos As DataSet
        Dim daCalificaciones As SqlDataAdapter
        Dim dsCalificaciones As DataSet
        Dim daPeriodosActuales As SqlDataAdapter
        Dim dsPeriodosActuales As DataSet
        Dim daReprobadas As SqlDataAdapter
        Dim dsReprobadas As DataSet
        Dim daDatos As SqlDataAdapter
        Dim dsDatos As DataSet
        Dim Cr As Integer

        dmAlumnos = New DataSet
        dsCalificaciones = New DataSet
        dsPeriodosActuales = New DataSet
        dsDatos = New DataSet
        dsReprobadas = New DataSet

        registro = txtRegistros.Text

        ' The connection is never opened explicitly; each SqlDataAdapter.Fill opens a closed
        ' connection and closes it again afterwards.
        con = New SqlConnection(WebConfigurationManager.ConnectionStrings("zenvanoConn").ConnectionString)

        'CONSULTA PARA SABER SI ALUMNO ADEUDA MATERIA
        daReprobadas = New SqlDataAdapter("SELECT REGISTRO FROM Inscripciones WHERE Registro = @registro AND CveProfesor <> '2007-CT' and Calificacion < '8' AND CVEPERIODO <> 'P2.21'", con)
        daReprobadas.SelectCommand.Parameters.AddWithValue("@registro", registro)
        ' Every matching enrollment row adds one to the count shown in lblReprobadas, so the label
        ' counts rows, not distinct subjects.
        daReprobadas.Fill(dsReprobadas, "Reprobadas")

        'Contador de reprobadas
        lblReprobadas.Text = dsReprobadas.Tables("Reprobadas").Rows.Count

        'CONSULTA PARA OBTENER EL PERIODO DE INSCRIPCION ACTUAL DEL ALUMNO
        daDatos = New SqlDataAdapter("SELECT ALUMNOS.CvePrograma as CP, dbo.InscritoPeriodoActual(@registro,dbo.ProgramaPeriodoActual(ALUMNOS.CvePrograma)) as IPA, dbo.DescripcionPeriodo(dbo.ProgramaPeriodoActual(CvePrograma)) as DPA FROM ALUMNOS WHERE ALUMNOS.Registro = @registro", con)
        daDatos.SelectCommand.Parameters.AddWithValue("@registro", registro)
        daDatos.Fill(dsDatos, "Datos")

        ' Item(1) is the IPA column. Label4 stays empty when no ALUMNOS row matches the
        ' registration number.
        If dsDatos.Tables("Datos").Rows.Count <> 0 Then Label4.Text = dsDatos.Tables("Datos").Rows(0).Item(1)

        'CONSULTA PARA OBTENER LOS DATOS DEL ALUMNO
        daAlumnos = New SqlDataAdapter("SELECT UPPER(ALUMNOS.ApPaterno + ' ' + ALUMNOS.ApMaterno + ' ' + ALUMNOS.Nombres) AS [NOMBRE DEL ALUMNO], UPPER(dbo.NombreEscuela(ALUMNOS.CveEscuela)) AS ESCUELA, UPPER(dbo.NombrePrograma(ALUMNOS.CvePrograma)) AS PROGRAMA, dbo.CreditosAlumno(@registro) AS [CREDITOS CURSADOS], Alumnos.Situacion as SITUACION FROM ALUMNOS WHERE ALUMNOS.Registro = @registro", con)
        daAlumnos.SelectCommand.Parameters.AddWithValue("@registro", registro)
        daAlumnos.Fill(dmAlumnos, "Alumno")

        ' Cr is 0 for an unknown registration, which skips the row selection below, since
        ' SelectedRow would have no row to return.
        Cr = dmAlumnos.Tables("Alumno").Rows.Count

        ' Binding happens before the guarded block because SelectedRow needs bound rows to exist.
        dgAlumno.DataSource = dmAlumnos.Tables("Alumno").DefaultView
        dgAlumno.DataBind()

        If Cr <> 0 Then
            ' With a student row, selecting row 0 lets SelectedRow expose it. Cell indexes follow the
            ' SELECT column order: 0 name, 1 school, 2 program, 3 credits, 4 status.
            dgAlumno.SelectedIndex = 0

            CeldasNombre = dgAlumno.SelectedRow.Cells
            CelNombre = CeldasNombre(0)

            lblNomre.Text = CelNombre.Text

            CeldasEscula = dgAlumno.SelectedRow.Cells
            CelEscuela = CeldasEscula(1)

            lblEscuela.Text = CelEscuela.Text

            CeldasPrograma = dgAlumno.SelectedRow.Cells
            CelPrograma = CeldasPrograma(2)

            lblPrograma.Text = CelPrograma.Text

            CeldasCreditos = dgAlumno.SelectedRow.Cells
            CelCreditos = CeldasCreditos(3)

            lblCreditos.Text = CelCreditos.Text

            CeldasSituacion = dgAlumno.SelectedRow.Cells
            CelSituacion = CeldasSituacion(4)

            lblSituacion.Text = CelSituacion.Text
        End If

        'CONSULTA PARA SABER SI EL ALUMNO ESTA INSCRITO EN EL PERIODO ACTUAL
        daPeriodosActuales = New SqlDataAdapter("SELECT REGISTRO FROM Inscripciones WHERE Registro = @registro AND CVEPERIODO = 'P2.22'", con)
        daPeriodosActuales.SelectCommand.Parameters.AddWithValue("@registro", registro)
        daPeriodosActuales.Fill(dsPeriodosActuales, "PeriodoActual")

        'Se deplegara un mensaje que indica si el alumno esta inscrito en el periodo actual
        If dsPeriodosActuales.Tables("PeriodoActual").Rows.Count <> 0 Then
            MsgError.Text = "ALUMNO  INSCRITO EN EL PERIODO AGOSTO - DICIEMBRE 2022 DE POSGRADO DEL TALDEREX"
        Else
            MsgError.Text = "ALUMNO NO INSCRITO EN EL PERIODO AGOSTO - DICIEMBRE 2022 DE POSGRADO DEL TALDEREX"
        End If

        MsgError.Visible = True

        'CONSULTA PARA OBTENER LAS DATOS EN LA TABLA DE CALIFICACIONES
        daCalificaciones = New SqlDataAdapter("SELECT  Inscripciones.Folio AS [FOLIO ACTA GRUPAL], Materias.Clave AS CLAVE, UPPER(Materias.ASIGNATURAS) AS [UNIDAD DE APRENDIZAJE], Materias.CREDITOS,  Inscripciones.Calificacion AS CALIFICACION, dbo.DescripcionPeriodo(Inscripciones.CvePeriodo) AS PERIODO,  dbo.LeyendaStatusMateria(@registro,Inscripciones.CveMateria, Inscripciones.CvePeriodo) as [ESTATUS] FROM Inscripciones INNER JOIN Alumnos ON Inscripciones.Registro = Alumnos.Registro INNER JOIN CAT_PROGRAMA ON Inscripciones.CveProgramaMovilidad = CAT_PROGRAMA.CvePrograma INNER JOIN  Materias ON Inscripciones.CveMateria = Materias.idMateria  WHERE Inscripciones.Registro = @registro AND Inscripciones.Situacion = 'N' ORDER BY SUBSTRING(Inscripciones.CvePeriodo,4,2),SUBSTRING(Inscripciones.CvePeriodo,2,1) ", con)
        ' The inner joins drop enrollments that lack a matching student, program, or subject, and
        ' only rows with Situacion 'N' are listed. Ordering uses characters 4-5 and then character
        ' 2 of the period key, so 'P2.22' sorts by '22' and then '2'.
        daCalificaciones.SelectCommand.Parameters.AddWithValue("@registro", registro)
        daCalificaciones.Fill(dsCalificaciones, "Calificaciones")

        ' This repeats the bind from above with the same view; SelectedIndex stays 0.
        dgAlumno.DataSource = dmAlumnos.Tables("Alumno").DefaultView
        dgAlumno.DataBind()

        dgCalificaciones.DataSource = dsCalificaciones.Tables("Calificaciones").DefaultView
        dgCalificaciones.DataBind()

        ' Stores back the same value that came from session, keeping the registration for the next
        ' request.
        Session("Registro") = registro

    End Sub

    ''' <summary>
    ''' Empty; a text change has no effect of its own because Page_Load overwrites the text box from
    ''' session.
    ''' </summary>
    Protected Sub txtRegistros_TextChanged(sender As Object, e As EventArgs) Handles txtRegistros.TextChanged

    End Sub
End Class
