Option Strict On
Option Explicit On


Partial Public Class consulta_ua

    '''<summary>
    '''Control lblEscuela.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lblEscuela As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lblEscuelad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lblEscuelad As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control ddlProgramas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ddlProgramas As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Control MsgError.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents MsgError As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control btnSafe.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btnSafe As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''Control dgUa.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents dgUa As Global.System.Web.UI.WebControls.GridView
End Class
