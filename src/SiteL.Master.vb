''' <summary>
''' Master page code-behind whose load handler is empty and adds no behavior.
''' </summary>
Public Class SiteL
    Inherits System.Web.UI.MasterPage

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
