' Code-behind for a page whose load handler does no work.
Imports System
Imports System.Data.SqlClient
Public Class matricula_ap_am
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
