''' <summary>
''' Shown modally by ? > A propos: the program's name, version and size in lines of code.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
        lblLines.Text = CgCodeLines & " lignes de code"
    End Sub

    Private Sub CmdOKClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub
End Class
