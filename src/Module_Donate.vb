'######################################################## MODULE DONATE
''' <summary>
''' Donation state, asked of the donation server at the same address as the update check.
''' </summary>
Module Module_Donate

    Public PRG_Freeware As Boolean = False
    Public PRG_Donate_Days As Integer = 30
    Public PRG_Donate As Boolean = False
    ''' <summary>
    ''' Last answer of the donation server: "Y" a donor, "N" not a donor, "E" no answer, "" not asked.
    ''' </summary>
    Public PRG_Donate_Last_State As String = ""

    ''' <summary>
    ''' Ask the donation server whether the registered e-mail belongs to a donor; remind a
    ''' non-donor every pDays days (the first start only sets the date).
    ''' </summary>
    Public Sub Donate_Check(ByVal pDays As Integer)
        Dim pEmail As String = Config_Read("donateEmail", "", False)
        If pEmail <> "" Then
            PRG_Donate_Last_State = Donate_Ask(pEmail)
            PRG_Donate = (PRG_Donate_Last_State = "Y")
        End If
        If PRG_Donate Or PRG_Donate_Last_State = "E" Then Exit Sub

        Dim pLast As String = Config_Read("donateLast", "", False)
        If pLast = "" Then
            Config_Save("donateLast", Today.ToString("yyyy-MM-dd"), "", False, False)
        ElseIf Date.ParseExact(pLast, "yyyy-MM-dd", Nothing).AddDays(pDays) <= Today Then
            Config_Save("donateLast", Today.ToString("yyyy-MM-dd"), "", False, False)
            Form_Donate.Show()
        End If
    End Sub

    ''' <summary>
    ''' "Y" when the donation server knows the e-mail as a donor's, "N" when not, "E" without an answer.
    ''' </summary>
    Public Function Donate_Ask(ByVal pEmail As String) As String
        Try
            If WEB_Get("donor?email=" & Uri.EscapeDataString(pEmail)) = "Y" Then Return "Y"
            Return "N"
        Catch ex As Exception
            Update_LOG("ERROR [Donate_Ask] [" & ex.Message & "]", False, "", False)
            Return "E"
        End Try
    End Function
End Module
