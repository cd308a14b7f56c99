Imports Xunit

''' <summary>The school staff's jobs: login_mat_a.aspx, the student lookup and the learning units.</summary>
Public Class StaffTests
    Const NotFound As String = "El alumno con registro:  {0} No se encuentra registrado en la base de datos"

    Private Shared Function Lookup(account As String, password As String, ParamArray registros As String()) As Browser.Reply()
        Dim b As New Browser()
        Dim page = b.LogIn("login_mat_a.aspx", account, password)
        Assert.Equal("/matricula_alu.aspx", page.Location)
        page = b.Get("matricula_alu.aspx")
        Return registros.Select(Function(r) b.Post("matricula_alu.aspx", page, "txtRegistro", r, "btnSafe", "Buscar")).ToArray()
    End Function

    <Fact>
    Public Sub LoginMatA_RefusesWrongPassword_AndAccountNotActive()
        Dim b As New Browser()
        For Each account In {({"escolar", "otra"}), ({"inactivo", "inactivo1"})}
            Dim page = b.LogIn("login_mat_a.aspx", account(0), account(1))
            Assert.Null(page.Location)
            Assert.Equal("¡Usuario o contraseña incorrecta, favor de intentarlo de nuevo!", Browser.Text(page, "lblError"))
        Next
    End Sub

    <Fact>
    Public Sub LoginMatA_OrdinaryAccount_ReachesTheLookupWithItsSchool()
        Dim b As New Browser()
        Assert.Equal("/matricula_alu.aspx", b.LogIn("login_mat_a.aspx", "escolar", "escolar1").Location)
        Dim page = b.Get("matricula_alu.aspx")
        Assert.Equal("1", Browser.Text(page, "lblEscuela"))
        Assert.Equal("Escuela Superior de Computo", Browser.Text(page, "lblEscuelad"))
    End Sub

    <Fact>
    Public Sub MatriculaAlu_FullListing_ShowsStudentGradesTeachersAndCurrentAdvisor()
        Dim page = Lookup("escolar", "escolar1", "A180001")(0)
        Assert.Contains("<td>LOPEZ GARCIA ANA</td><td>LOGA900101MDFPNA01</td><td>ESC</td><td>MAESTRIA EN CIENCIAS DE LA COMPUTACION</td>", page.Body)
        Assert.Contains("<th scope=""col"">CALIFICACION</th>", page.Body)
        Assert.Contains("<td>F-1002</td><td>2</td><td>BASES DE DATOS</td><td>6</td><td>4</td><td>10</td><td>AGOSTO - DICIEMBRE 2018</td><td>N</td><td>TC</td><td>N012 PABLO VEGA PARDO</td>", page.Body)
        Assert.Contains("<td>DR.   Ramos   Jimenez   Jorge</td><td>TC</td><td>P1.18</td>", page.Body)
        Assert.DoesNotContain("Soto", page.Body)
    End Sub

    <Fact>
    Public Sub MatriculaAlu_WithoutCurrentAdvisor_FallsBackToTheOlderPeriods()
        For Each page In {Lookup("escolar", "escolar1", "A170002")(0), Lookup("cenlex", "cenlex1", "A170002")(0)}
            Assert.Contains("<td>M. EN C.   Vega   Pardo   Pablo</td><td>P2.17</td><td>TP</td>", page.Body)
            Assert.Contains("<td>COMPUTO PARALELO</td>", page.Body)
        Next
    End Sub

    <Fact>
    Public Sub MatriculaAlu_OtherSchoolOrMarkup_GivesTheNotFoundMessage_Encoded()
        Dim pages = Lookup("escolar", "escolar1", "B180003", "<b>A180001</b>")
        Assert.Contains(String.Format(NotFound, "B180003"), Browser.Text(pages(0), "MsgError"))
        Assert.DoesNotContain("TORRES DIAZ EVA", pages(0).Body)
        Assert.Contains(String.Format(NotFound, "&lt;b&gt;A180001&lt;/b&gt;"), pages(1).Body)
        Assert.Contains(String.Format(NotFound, "B180003"), Lookup("cenlex", "cenlex1", "B180003")(0).Body)
    End Sub

    <Fact>
    Public Sub MatriculaAlu_Cenlex_GetsTheShortListing()
        Dim page = Lookup("cenlex", "cenlex1", "A180001")(0)
        Assert.Contains("<td>LOPEZ GARCIA ANA</td>", page.Body)
        Assert.Contains("<td>F-1002</td><td>2</td><td>BASES DE DATOS</td><td>6</td><td>AGOSTO - DICIEMBRE 2018</td><td>N</td><td>2</td>", page.Body)
        Assert.DoesNotContain("CALIFICACION", page.Body)
        Assert.Contains("<td>DRA.   Soto   Mena   Marta</td>", page.Body)
        Assert.DoesNotContain("Ramos", page.Body)
    End Sub

    <Fact>
    Public Sub ConsultaUa_ListsTheSchoolsProgrammes_AndTheChosenOnesUnits()
        Dim noSession = New Browser().Get("consulta_ua.aspx")
        Assert.Equal(Net.HttpStatusCode.OK, noSession.Status)
        Assert.DoesNotContain("<option", noSession.Body)

        Dim b As New Browser()
        b.LogIn("login_mat_a.aspx", "escolar", "escolar1")
        Dim page = b.Get("consulta_ua.aspx")
        Assert.Contains("<option value=""DCC"">Doctorado en Ciencias de la Computacion</option>", page.Body)
        Assert.Contains("<option value=""MCC"">Maestria en Ciencias de la Computacion</option>", page.Body)
        Assert.DoesNotContain("MCF", page.Body)
        Assert.DoesNotContain("dgUa", page.Body)

        page = b.Post("consulta_ua.aspx", page, "ddlProgramas", "MCC", "btnSafe", "Consultar")
        Assert.Contains("<th scope=""col"">OBLIGATORIA / OPTATIVA</th>", page.Body)
        Assert.Contains("<td>MCC01</td><td>OBLIGATORIA</td><td>Analisis de algoritmos</td><td>8</td><td>72</td>", page.Body)
        Assert.DoesNotContain("Computo paralelo", page.Body)
    End Sub
End Class
