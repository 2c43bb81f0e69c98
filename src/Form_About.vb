'######################################################## FORM ABOUT
''' <summary>
''' Shows the program name and version, with a button that closes the window.
''' </summary>
Public Class Form_About
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Label_About gets its text only in the Load handler, where PRG_Name and PRG_Version are read,
    ''' so the constructor leaves it empty.
    ''' </summary>
    Friend WithEvents Label_About As New Label
    Friend WithEvents Button_Close As New Button

    Public Sub New()
        Me.Text = "About"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(240, 90)
        Label_About.Location = New Point(10, 10)
        Label_About.Size = New Size(220, 40)
        Label_About.TextAlign = ContentAlignment.MiddleCenter
        Button_Close.Text = "Close"
        ' A button of the default 75-pixel width at x 82 sits centred in the 240-pixel client
        ' area: (240 - 75) / 2 = 82.5.
        Button_Close.Location = New Point(82, 58)
        Me.Controls.Add(Label_About)
        Me.Controls.Add(Button_Close)
        ' With Close as AcceptButton, pressing Enter clicks it and so closes the window.
        Me.AcceptButton = Button_Close
    End Sub

    Private Sub Form_About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Label_About.Text = PRG_Name & vbNewLine & "Version " & PRG_Version
    End Sub

    Private Sub Button_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub
End Class
