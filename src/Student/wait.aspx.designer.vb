Option Strict On
Option Explicit On


Partial Public Class wait

    '''<summary>
    '''ibtnStart 控件。
    '''</summary>
    Protected WithEvents ibtnStart As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''frmStart 控件。
    '''</summary>
    Protected WithEvents frmStart As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
