Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>One visitor of the running site (http://127.0.0.1:8080/): keeps its cookies, follows
''' no redirect by itself, and posts a page's own form back with its hidden fields.</summary>
Public Class Browser
    Public Const Site As String = "http://127.0.0.1:8080/"
    Public ReadOnly Cookies As New CookieContainer()
    Private ReadOnly Client As HttpClient

    Public Sub New()
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = Cookies, .AllowAutoRedirect = False})
    End Sub

    Public Class Reply
        Public Status As HttpStatusCode
        Public Location As String
        Public Body As String
    End Class

    Public Function [Get](path As String) As Reply
        Return Answer(Client.GetAsync(Site & path).Result)
    End Function

    ''' <summary>Posts the form of <paramref name="page"/> to <paramref name="path"/>; fields are
    ''' name/value pairs of the controls inside MainContent.</summary>
    Public Function Post(path As String, page As Reply, ParamArray fields As String()) As Reply
        Dim form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(page.Body, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For i = 0 To fields.Length - 1 Step 2
            form("ctl00$MainContent$" & fields(i)) = fields(i + 1)
        Next
        Return Answer(Client.PostAsync(Site & path, New FormUrlEncodedContent(form)).Result)
    End Function

    Private Shared Function Answer(response As HttpResponseMessage) As Reply
        Return New Reply With {.Status = response.StatusCode, .Location = response.Headers.Location?.ToString(),
                               .Body = response.Content.ReadAsStringAsync().Result}
    End Function

    ''' <summary>The text of the MainContent control <paramref name="controlId"/> (a label or a link).</summary>
    Public Shared Function Text(page As Reply, controlId As String) As String
        Return Regex.Match(page.Body, "id=""ctl00_MainContent_" & controlId & """[^>]*>([^<]*)<").Groups(1).Value
    End Function

    ''' <summary>Logs in through <paramref name="loginPage"/> and returns the login's reply.</summary>
    Public Function LogIn(loginPage As String, user As String, password As String) As Reply
        Return Post(loginPage, [Get](loginPage), "txtUsuario", user, "txtPwd", password, "btnValidar", "Entrar")
    End Function
End Class
