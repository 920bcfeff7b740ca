Option Strict On
Option Explicit On


Partial Public Class showPhoto

    '''<summary>
    '''imgStu 控件。
    '''</summary>
    Protected WithEvents imgStu As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''labStuNo 控件。
    '''</summary>
    Protected WithEvents labStuNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''labStuName 控件。
    '''</summary>
    Protected WithEvents labStuName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
