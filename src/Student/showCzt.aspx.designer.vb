Option Strict On
Option Explicit On


Partial Public Class showCzt

    '''<summary>
    '''lit1 控件。
    '''</summary>
    Protected WithEvents lit1 As Global.System.Web.UI.WebControls.Literal
End Class
