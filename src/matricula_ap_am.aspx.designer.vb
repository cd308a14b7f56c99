Option Strict On
Option Explicit On


Partial Public Class matricula_ap_am

    '''<summary>
    '''Control lblEscuela.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lblEscuela As Global.System.Web.UI.WebControls.Label
End Class
