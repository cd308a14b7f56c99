Imports System.IO
Imports System.Net
Imports System.Xml.Linq
Imports Xunit

''' <summary>Login_a, the pages that only show their markup, the masters' links and the Anti-XSRF check.</summary>
Public Class SiteTests

    <Fact>
    Public Sub LoginA_RedirectsToTheConfiguredStudentLogin()
        Dim config = XDocument.Load(Path.Combine(AppContext.BaseDirectory, "../../../../src/Web.config"))
        Dim url = config...<appSettings>.<add>.First(Function(a) a.@key = "urlLoginAlumno").@value
        Assert.Equal(url, New Browser().Get("Login_a.aspx").Location)
    End Sub

    <Fact>
    Public Sub MarkupPages_OpenWithTheirControls_AndMastersLinkTheirPages()
        Dim b As New Browser()
        Dim login = b.Get("login_f.aspx")
        Assert.Equal(HttpStatusCode.OK, login.Status)
        Assert.Contains("name=""ctl00$MainContent$txtPwd""", login.Body)

        b.LogIn("login_e.aspx", "A180001", "alumno1")
        Dim inscripcion = b.Get("inscripcion_a.aspx")
        Assert.Contains("href=""menu.aspx""", inscripcion.Body)
        Assert.Contains("href=""trayectoria.aspx""", inscripcion.Body)
        Assert.Contains("<a id=""ctl00_A1"" href=""menu.aspx"">", inscripcion.Body)
        Assert.Contains("<link href=""/Site.css"" rel=""stylesheet""", inscripcion.Body)

        b.LogIn("login_mat_a.aspx", "escolar", "escolar1")
        Dim apellidos = b.Get("matricula_ap_am.aspx")
        Assert.Contains("id=""ctl00_MainContent_lblEscuela""", apellidos.Body)
        Dim links = {"matricula_alu.aspx", "matricula_ap_am.aspx", "consulta_ua.aspx", "login_mat_a.aspx"}
        For i = 0 To 3
            Assert.Contains($"<a id=""ctl00_A{i + 1}"" href=""{links(i)}"">", apellidos.Body)
        Next
    End Sub

    <Fact>
    Public Sub AntiXsrf_PostbackUnderAnotherCookie_IsRefused_AndLogsNobodyIn()
        Dim b As New Browser()
        Dim page = b.Get("login_e.aspx")
        b.Cookies.Add(New Cookie("__AntiXsrfToken", Guid.NewGuid().ToString("N"), "/", "127.0.0.1"))
        Dim posted = b.Post("login_e.aspx", page, "txtUsuario", "A180001", "txtPwd", "alumno1", "btnValidar", "Entrar")
        Assert.Equal(HttpStatusCode.InternalServerError, posted.Status)
        Assert.Contains("Error de validación del token Anti-XSRF.", WebUtility.HtmlDecode(posted.Body))
        Assert.Null(posted.Location)
        Assert.DoesNotContain("LOPEZ GARCIA ANA", b.Get("trayectoria.aspx").Body)
    End Sub
End Class
