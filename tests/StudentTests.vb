Imports Xunit

''' <summary>The students' jobs: login_e.aspx, the menu and the academic record.</summary>
Public Class StudentTests

    <Fact>
    Public Sub LoginE_RefusesWrongPassword_AndSendsStudentToMenu()
        Dim b As New Browser()
        Dim wrong = b.LogIn("login_e.aspx", "A180001", "otra")
        Assert.Equal("Usuario o contraseña incorrecto, intente de nuevo! ", Browser.Text(wrong, "lblError"))

        Dim right = b.Post("login_e.aspx", wrong, "txtUsuario", "A180001", "txtPwd", "alumno1", "btnValidar", "Entrar")
        Assert.Equal("/menu.aspx", right.Location)
        Dim menu = b.Get("menu.aspx")
        Assert.Contains("href=""trayectoria.aspx""", menu.Body)
    End Sub

    <Fact>
    Public Sub Trayectoria_ShowsTheLoggedStudentsRecord_EnrolledInTheCurrentPeriod()
        Dim b As New Browser()
        b.LogIn("login_e.aspx", "A180001", "alumno1")
        Dim page = b.Get("trayectoria.aspx")
        Assert.Equal("LOPEZ GARCIA ANA", Browser.Text(page, "lblNomre"))
        Assert.Equal("ESCUELA SUPERIOR DE COMPUTO", Browser.Text(page, "lblEscuela"))
        Assert.Equal("MAESTRIA EN CIENCIAS DE LA COMPUTACION", Browser.Text(page, "lblPrograma"))
        Assert.Equal("14", Browser.Text(page, "lblCreditos"))
        Assert.Equal("ACTIVO", Browser.Text(page, "lblSituacion"))
        Assert.Equal("INSCRITO", Browser.Text(page, "Label4"))
        Assert.Equal("0", Browser.Text(page, "lblReprobadas"))
        Assert.Equal("ALUMNO  INSCRITO EN EL PERIODO AGOSTO - DICIEMBRE 2022 DE POSGRADO DEL TALDEREX", Browser.Text(page, "MsgError"))
        Assert.Contains("<td>F-1001</td><td>MCC01</td><td>ANALISIS DE ALGORITMOS</td><td>8</td><td>9</td><td>ENERO - JUNIO 2018</td><td>APROBADA</td>", page.Body)
        Assert.Contains("<td>SEMINARIO DE TESIS</td><td>4</td><td>&nbsp;</td><td>AGOSTO - DICIEMBRE 2022</td><td>CURSANDO</td>", page.Body)
    End Sub

    <Fact>
    Public Sub Trayectoria_NotEnrolledStudent_GetsTheNotEnrolledMessage_AndFailedUnitLegend()
        Dim b As New Browser()
        b.LogIn("login_e.aspx", "A170002", "alumno2")
        Dim page = b.Get("trayectoria.aspx")
        Assert.Equal("PEREZ RUIZ LUIS", Browser.Text(page, "lblNomre"))
        Assert.Equal("8", Browser.Text(page, "lblCreditos"))
        Assert.Equal("NO INSCRITO", Browser.Text(page, "Label4"))
        Assert.Equal("1", Browser.Text(page, "lblReprobadas"))
        Assert.Equal("ALUMNO NO INSCRITO EN EL PERIODO AGOSTO - DICIEMBRE 2022 DE POSGRADO DEL TALDEREX", Browser.Text(page, "MsgError"))
        Assert.Contains("<td>COMPUTO PARALELO</td><td>8</td><td>6</td><td>AGOSTO - DICIEMBRE 2017</td><td>REPROBADA</td>", page.Body)
    End Sub

    <Fact>
    Public Sub Trayectoria_WithoutLoggedStudent_ShowsNoRecord_NotAnError()
        Dim page = New Browser().Get("trayectoria.aspx")
        Assert.Equal(Net.HttpStatusCode.OK, page.Status)
        Assert.Equal("", Browser.Text(page, "lblNomre"))
        Assert.Equal("ALUMNO NO INSCRITO EN EL PERIODO AGOSTO - DICIEMBRE 2022 DE POSGRADO DEL TALDEREX", Browser.Text(page, "MsgError"))
    End Sub
End Class
