'######################################################## MODULE WEB
''' <summary>
''' Update check, checksum check and usage statistics, asked of the server named by the
''' appSettings value "WebServer" in the exe's .config.
''' </summary>
Module Module_WEB

    Public PRG_Web As String = ""
    Public GLB_Timer_CK_count As Integer = 0
    Public GLB_Timer_CK_onlyStats As Boolean = False

    ''' <summary>
    ''' Start Timer_Update: its first tick checks for updates (unless pOnlyStats), the next one
    ''' sends the statistics.
    ''' </summary>
    Public Sub PRG_CheckUpdates(ByVal pOnlyStats As Boolean)
        GLB_Timer_CK_count = 0
        GLB_Timer_CK_onlyStats = pOnlyStats
        Form_Main.Timer_Update.Enabled = True
    End Sub

    ''' <summary>
    ''' Ask the server for a page and return its text.
    ''' </summary>
    Public Function WEB_Get(ByVal pPage As String) As String
        Using WC As New Net.WebClient
            Return WC.DownloadString(PRG_Web & pPage).Trim
        End Using
    End Function

    ''' <summary>
    ''' Ask the server for the latest version; True when it answered. A newer version offers
    ''' the download and closes the program 10 s later. pOwner is Nothing in every call.
    ''' </summary>
    Public Function WEB_CheckUpdate(ByVal pSilent As Boolean, ByVal pOwner As Form) As Boolean
        Dim pLatest As Version
        Try
            pLatest = New Version(WEB_Get("version"))
        Catch ex As Exception
            Update_LOG("ERROR [WEB_CheckUpdate] [" & ex.Message & "]", False, "", False)
            If Not pSilent Then
                my_MsgBox("Unable to check for updates: the server did not answer.", MessageBoxIcon.Warning, False)
            End If
            Return False
        End Try

        If pLatest > New Version(PRG_Version) Then
            If my_MsgBox("A new version of " & PRG_Name & " is available: " & pLatest.ToString & vbNewLine & vbNewLine & "Do you want to download it?", MessageBoxIcon.Question, True) = DialogResult.Yes Then
                Form_Main.Timer_Close.Enabled = True
                WEB_Open("download")
            End If
        ElseIf Not pSilent Then
            my_MsgBox(PRG_Name & " is up to date (version " & PRG_Version & ").", MessageBoxIcon.Information, False)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Open a page of the server in the browser; a failure is only logged.
    ''' </summary>
    Public Sub WEB_Open(ByVal pPage As String)
        Try
            Process.Start(PRG_Web & pPage)
        Catch ex As Exception
            Update_LOG("ERROR [WEB_Open(" & pPage & ")] [" & ex.Message & "]", False, "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Compare the MD5 of the running exe with the checksum published for this version.
    ''' </summary>
    Public Sub WEB_Verify_MD5_EXE()
        Try
            Dim pPublished As String = WEB_Get("md5?version=" & PRG_Version)
            Dim pLocal As String
            Using MD5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create(), FS As IO.FileStream = IO.File.OpenRead(PRG_Path)
                pLocal = BitConverter.ToString(MD5.ComputeHash(FS)).Replace("-", "")
            End Using
            If Not pLocal.Equals(pPublished, StringComparison.OrdinalIgnoreCase) Then
                my_MsgBox("WARNING: this copy of " & PRG_Name & " " & PRG_Version & " is not the published one, its checksum differs." & vbNewLine & vbNewLine & "Download the program again from its website.", MessageBoxIcon.Warning, False)
            End If
        Catch ex As Exception
            Update_LOG("ERROR [WEB_Verify_MD5_EXE] [" & ex.Message & "]", False, "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Send a usage hit: program, version and an anonymous id kept in the settings.
    ''' </summary>
    Public Sub GA_Track_APP()
        GA_Send("usage", "")
    End Sub

    ''' <summary>
    ''' Send an error hit carrying the message.
    ''' </summary>
    Public Sub GA_Report_ERR(ByVal pMessage As String)
        GA_Send("error", pMessage)
    End Sub

    Private Sub GA_Send(ByVal pType As String, ByVal pMessage As String)
        Try
            Dim pID As String = Config_Read("clientID", "", False)
            If pID = "" Then
                pID = Guid.NewGuid.ToString
                Config_Save("clientID", pID, "", False, False)
            End If
            WEB_Get("collect?t=" & pType & "&app=" & Uri.EscapeDataString(PRG_Name) & "&v=" & PRG_Version & "&cid=" & pID & "&msg=" & Uri.EscapeDataString(pMessage))
        Catch ex As Exception
            Update_LOG("ERROR [GA_Send(" & pType & ")] [" & ex.Message & "]", False, "", False)
        End Try
    End Sub
End Module
