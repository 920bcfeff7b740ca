Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' The picture code of the admin login: a random four-digit code, kept in Session("checkcodes") for
''' login.aspx to compare with what was typed.
''' </summary>
Partial Public Class admin_bc_checkcode
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim code As String = New Random().Next(1000, 10000).ToString
        Session("checkcodes") = code
        Response.ContentType = "image/png"
        Response.BinaryWrite(Picture(code))
    End Sub

    Public Shared Function Picture(ByVal code As String) As Byte()
        Using bmp As New Bitmap(64, 24), g As Graphics = Graphics.FromImage(bmp), font As New Font(FontFamily.GenericSansSerif, 13, FontStyle.Bold), ms As New MemoryStream
            g.Clear(Color.White)
            g.DrawString(code, font, Brushes.DarkBlue, 4, 2)
            bmp.Save(ms, ImageFormat.Png)
            Return ms.ToArray
        End Using
    End Function
End Class
