' Guards postbacks against cross-site request forgery by tying view state to a per-browser token
' and to the signed-in user name. Page_Init reuses a GUID-shaped token from the request cookie or
' issues a new one in an HttpOnly cookie, sets it as the page's ViewStateUserKey, then hooks the
' page's PreLoad event. On a first request the PreLoad handler stores the token and user name in
' view state. On a postback it compares them with the current token and user and throws on any
' mismatch.
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class SiteMaster
    Inherits MasterPage
    Protected WithEvents HeadContent As ContentPlaceHolder
    Protected WithEvents FeaturedContent As ContentPlaceHolder
    Protected WithEvents MainContent As ContentPlaceHolder

    Private Const AntiXsrfTokenKey As String = "__AntiXsrfToken"
    Private Const AntiXsrfUserNameKey As String = "__AntiXsrfUserName"
    ''' <summary>
    ''' Set in Page_Init and read in master_Page_PreLoad within the same request, so Init must run
    ''' before PreLoad.
    ''' </summary>
    Private _antiXsrfTokenValue As String

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs)
        ' El código siguiente ayuda a proteger frente a ataques XSRF
        Dim requestCookie = Request.Cookies(AntiXsrfTokenKey)
        Dim requestCookieGuidValue As Guid
        ' Only a cookie value that parses as a GUID is reused, so a missing or malformed cookie
        ' leads to a freshly issued token.
        If requestCookie IsNot Nothing AndAlso Guid.TryParse(requestCookie.Value, requestCookieGuidValue) Then
            'Use el token Anti-XSRF de la cookie
            _antiXsrfTokenValue = requestCookie.Value
            Page.ViewStateUserKey = _antiXsrfTokenValue
        Else
            'Genere un nuevo token Anti-XSRF y guárdelo en la cookie
            _antiXsrfTokenValue = Guid.NewGuid().ToString("N")
            Page.ViewStateUserKey = _antiXsrfTokenValue

            Dim responseCookie As New HttpCookie(AntiXsrfTokenKey) With {
                .HttpOnly = True,
                .Value = _antiXsrfTokenValue
            }
            ' The Secure flag is added only when forms authentication requires SSL and this
            ' request itself came over HTTPS.
            If FormsAuthentication.RequireSSL And Request.IsSecureConnection Then
                responseCookie.Secure = True
            End If
            Response.Cookies.Set(responseCookie)
        End If

        ' Registered here rather than declaratively because the handler depends on
        ' _antiXsrfTokenValue set above, and PreLoad runs after view state is restored.
        AddHandler Page.PreLoad, AddressOf master_Page_PreLoad
    End Sub

    Private Sub master_Page_PreLoad(ByVal sender As Object, ByVal e As EventArgs)
        If Not IsPostBack Then
            ' Establecer el token Anti-XSRF
            ViewState(AntiXsrfTokenKey) = Page.ViewStateUserKey
            ' An anonymous user's null name is stored as an empty string, so the postback
            ' comparison uses the same value.
            ViewState(AntiXsrfUserNameKey) = If(Context.User.Identity.Name, String.Empty)
        Else
            ' Validar el token Anti-XSRF
            If DirectCast(ViewState(AntiXsrfTokenKey), String) <> _antiXsrfTokenValue _
               Or DirectCast(ViewState(AntiXsrfUserNameKey), String) <> (If(Context.User.Identity.Name, String.Empty)) Then
                Throw New InvalidOperationException("Error de validación del token Anti-XSRF.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty; all token work happens in Page_Init and the PreLoad handler.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

    End Sub
End Class
