''' <summary>
''' The donation reminder and registering a donation, through Form_Main and Form_Donate.
''' </summary>
Public Class Test_Donate
    Inherits FormTest

    ''' <summary>
    ''' The test expects the reminder period to be PRG_Donate_Days (30): a last date 1 - 30 = 29
    ''' days back plus 30 days falls on tomorrow, so nothing is due and no Form_Donate opens.
    ''' </summary>
    <Fact> Sub Reminder_AppearsOnTheDueDayNotTheDayBefore()
        Config_Save("donateLast", Today.AddDays(1 - PRG_Donate_Days).ToString("yyyy-MM-dd"), "", False, False)
        StartForm().Dispose()
        Assert.Empty(Application.OpenForms.OfType(Of Form_Donate))
        ' Exactly 30 days back plus 30 days equals today, which counts as due: the form opens and
        ' donateLast moves to today.
        Config_Save("donateLast", Today.AddDays(-PRG_Donate_Days).ToString("yyyy-MM-dd"), "", False, False)
        StartForm()
        Assert.Single(Application.OpenForms.OfType(Of Form_Donate))
        Assert.Equal(Today.ToString("yyyy-MM-dd"), Config_Read("donateLast", "", False))
    End Sub

    <Fact> Sub Register_EmptyFieldUnknownEmailAndADonorsEmail()
        ' MsgBoxes answers every box with OK and records its text, so each Register click returns
        ' without waiting for a user.
        Using S As New Stub, Boxes As New MsgBoxes
            Dim F As Form_Main = StartForm()
            PRG_Web = S.Url
            F.TSM_Donate.PerformClick()
            Dim D As Form_Donate = Application.OpenForms.OfType(Of Form_Donate).Single
            D.Button_Register.PerformClick()
            D.TB_Email.Text = "someone@example.org"
            D.Button_Register.PerformClick()
            Assert.Equal(2, Boxes.Texts.Count)
            Assert.StartsWith("Please enter the e-mail", Boxes.Texts(0))
            Assert.StartsWith("No donation was found", Boxes.Texts(1))
            Assert.False(PRG_Donate)

            Using WC As New Net.WebClient
                ' UploadString sends a POST, and a POST is what makes the stub server record the
                ' e-mail as a donor; the program's GET only asks.
                WC.UploadString(S.Url & "donor?email=donor@example.org", "")
            End Using
            D.TB_Email.Text = "donor@example.org"
            D.Button_Register.PerformClick()
            Assert.StartsWith("Thank you", Boxes.Texts(2))
            Assert.True(PRG_Donate)
            Assert.Equal("donor@example.org", Config_Read("donateEmail", "", False))
            Assert.False(F.PB_PayPal.Visible)
            ' The horizontal window is 248 wide with the donation icon; dropping the icon takes 57
            ' + 1 = 58 pixels, which leaves the 190 the window-style test also expects.
            Assert.Equal(248 - (57 + 1), F.Width)
            Assert.True(D.IsDisposed)
        End Using
    End Sub
End Class
