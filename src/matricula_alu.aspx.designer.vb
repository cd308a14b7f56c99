Option Strict On
Option Explicit On


Partial Public Class matricula_alu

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
    '''Control txtRegistro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txtRegistro As Global.System.Web.UI.WebControls.TextBox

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
    '''Control dgAlumno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents dgAlumno As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control dgConsejero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents dgConsejero As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control dgCalificaciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents dgCalificaciones As Global.System.Web.UI.WebControls.GridView
End Class
