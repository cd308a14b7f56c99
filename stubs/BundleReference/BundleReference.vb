' Stand-in for Microsoft.AspNet.Web.Optimization.WebForms.BundleReference, which NuGet does not
' serve: it renders the stylesheet link for its Path and bundles nothing.
Imports System.Web
Imports System.Web.UI

Namespace Microsoft.AspNet.Web.Optimization.WebForms
    Public Class BundleReference
        Inherits Control

        Public Property Path As String

        Protected Overrides Sub Render(writer As HtmlTextWriter)
            writer.Write("<link href=""" & HttpUtility.HtmlAttributeEncode(ResolveUrl(Path)) & """ rel=""stylesheet"" type=""text/css"" />")
        End Sub
    End Class
End Namespace
