' Shows the version number and date taken from Form1, and on closing hides the window and has
' Form1 redraw its graphics.
Imports System.IO.Ports
Imports System.Math
Imports Microsoft.Win32


Partial Public Class Form3

    Const CRLF  As String = vbCrLf                              'CR/LF-Steuerzeichen
   
    Private Sub Form3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Label4.Text = "Version:" & CRLF & Form1.VersionsNr
        Label5.Text = "Datum:" & CRLF & Form1.CompileDate

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Hides instead of closing, so the same Form3 instance can be shown again.
        Me.Hide()
        Form1.GrafikAktualisieren()
    End Sub
End Class
