Option Explicit On
Option Strict On

''' <summary>
''' Adds no members, so it behaves as a plain Page.
''' </summary>
Public Class admin_cs_error
    Inherits System.Web.UI.Page

End Class
