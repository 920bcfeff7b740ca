Option Strict On
Option Explicit On

Partial Public Class admin_bc_Default
End Class
