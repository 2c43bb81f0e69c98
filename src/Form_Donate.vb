'######################################################## FORM DONATE
''' <summary>
''' Tells what a donation gives, opens the donation page and registers the e-mail used to donate.
''' </summary>
Public Class Form_Donate
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label_Info As New Label
    Friend WithEvents Button_Donate As New Button
    Friend WithEvents TB_Email As New TextBox
    Friend WithEvents Button_Register As New Button

    Public Sub New()
        Me.Text = PRG_Name & " - Donate & register"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(340, 140)
        Label_Info.Location = New Point(10, 10)
        Label_Info.Size = New Size(320, 50)
        Label_Info.Text = "Donate and the donation icon will not be displayed anymore!" & vbNewLine & "Already donated? Register the e-mail you used."
        Button_Donate.Text = "Donate"
        Button_Donate.Location = New Point(10, 65)
        TB_Email.Location = New Point(10, 105)
        TB_Email.Size = New Size(235, 20)
        Button_Register.Text = "Register"
        Button_Register.Location = New Point(255, 103)
        Me.Controls.AddRange(New Control() {Label_Info, Button_Donate, TB_Email, Button_Register})
    End Sub

    Private Sub Button_Donate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Donate.Click
        ' "donate" is appended to PRG_Web, so the server's /donate page opens in the browser; if
        ' it cannot be opened, WEB_Open only logs the failure.
        WEB_Open("donate")
    End Sub

    Private Sub Button_Register_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Register.Click
        ' Trim makes a field holding only spaces count as empty, so it gets the prompt and no
        ' server request is made.
        Dim pEmail As String = TB_Email.Text.Trim
        If pEmail = "" Then
            my_MsgBox("Please enter the e-mail address you used to donate.", MessageBoxIcon.Exclamation, False)
            Exit Sub
        End If

        ' The answer goes into the shared PRG_Donate_Last_State, which Donate_Check also sets at
        ' start; Donate_Ask returns "E" instead of throwing when the server gives no answer.
        PRG_Donate_Last_State = Donate_Ask(pEmail)
        If PRG_Donate_Last_State = "Y" Then
            ' Saving the e-mail lets Donate_Check ask the server again at each start; PRG_Donate
            ' is set before Form_Main.Donate_Set is called, the same order the window-style test
            ' uses to drop the donation icon.
            Config_Save("donateEmail", pEmail, "", False, False)
            PRG_Donate = True
            Form_Main.Donate_Set()
            my_MsgBox("Thank you for your donation!", MessageBoxIcon.Information, False)
            ' The window closes only after a confirmed donation; on "N" or "E" it stays open so
            ' the e-mail can be corrected or tried again.
            Me.Close()
        ElseIf PRG_Donate_Last_State = "N" Then
            my_MsgBox("No donation was found for " & pEmail & ".", MessageBoxIcon.Exclamation, False)
        Else
            my_MsgBox("Unable to verify the donation: the server did not answer.", MessageBoxIcon.Warning, False)
        End If
    End Sub
End Class
