'######################################################## MODULE MAIN
''' <summary>
''' Program data and the helpers Form_Main calls: settings, log, messages and autostart.
''' </summary>
Module Module_Main

    Public PRG_Name As String = "My Network Speed"
    Public PRG_Version As String = ""
    Public PRG_Path As String = ""
    Public PRG_LOG As String = ""
    Public PRG_Exit As Boolean = False
    Public PRG_Loading As Boolean = True

    ''' <summary>
    ''' Settings key, and the value under Run that starts the exe with Windows.
    ''' </summary>
    Private ReadOnly PRG_ConfigKey As String = "Software\" & PRG_Name
    Private Const PRG_RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"

    ''' <summary>
    ''' Fill the program data from the running exe: its path, its version and where the log goes.
    ''' </summary>
    Public Sub Init_PRG_Data(ByVal pExePath As String)
        PRG_Path = pExePath
        PRG_Version = GetType(Module_Main).Assembly.GetName().Version.ToString(3)
        PRG_LOG = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), PRG_Name, IO.Path.GetFileNameWithoutExtension(pExePath) & ".log")
        PRG_Web = Configuration.ConfigurationManager.AppSettings("WebServer")
    End Sub

    ''' <summary>
    ''' Write to the log whether the user runs the program with administrator rights.
    ''' </summary>
    Public Sub Admin_Rights_Check()
        Try
            Dim pPrincipal As New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent())
            If pPrincipal.IsInRole(Security.Principal.WindowsBuiltInRole.Administrator) Then
                Update_LOG("INFO [Admin_Rights_Check] user has administrator rights", False, "", False)
            Else
                Update_LOG("INFO [Admin_Rights_Check] user has no administrator rights", False, "", False)
            End If
        Catch ex As Exception
            Update_LOG("ERROR [Admin_Rights_Check] [" & ex.Message & "]", False, "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Read a setting; a key never saved reads pDefault. The flag is False in every call: only
    ''' the current user's settings are kept.
    ''' </summary>
    Public Function Config_Read(ByVal pKey As String, ByVal pDefault As String, ByVal pAllUsers As Boolean) As String
        Using RK As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(PRG_ConfigKey)
            Return RK.GetValue(pKey, pDefault).ToString
        End Using
    End Function

    ''' <summary>
    ''' Save a setting under the current user's key of the program. The last three arguments are
    ''' "", False and False in every call.
    ''' </summary>
    Public Sub Config_Save(ByVal pKey As String, ByVal pValue As String, ByVal pSection As String, ByVal pAllUsers As Boolean, ByVal pLog As Boolean)
        Using RK As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(PRG_ConfigKey)
            RK.SetValue(pKey, pValue)
        End Using
    End Sub

    ''' <summary>
    ''' Message box titled with the program name, with Yes/No buttons when asked for.
    ''' </summary>
    Public Function my_MsgBox(ByVal pText As String, ByVal pIcon As MessageBoxIcon, ByVal pYesNo As Boolean) As DialogResult
        If pYesNo Then
            Return MessageBox.Show(pText, PRG_Name, MessageBoxButtons.YesNo, pIcon)
        End If
        Return MessageBox.Show(pText, PRG_Name, MessageBoxButtons.OK, pIcon)
    End Function

    ''' <summary>
    ''' Wait the given seconds while the windows stay responsive.
    ''' </summary>
    Public Sub my_Pause(ByVal pSeconds As Double)
        Dim pEnd As Date = Now.AddSeconds(pSeconds)
        Do While Now < pEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Hide the window; the tray icon stays. While the program loads, the Show in progress would
    ''' make the window visible again, so the hide waits for it to end.
    ''' </summary>
    Public Sub Hide_Form(ByVal pForm As Form)
        If PRG_Loading Then
            pForm.BeginInvoke(New MethodInvoker(AddressOf pForm.Hide))
        Else
            pForm.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Append a dated line to the program log. The other arguments are False, "" and False in
    ''' every call.
    ''' </summary>
    Public Sub Update_LOG(ByVal pText As String, ByVal pShow As Boolean, ByVal pFile As String, ByVal pReport As Boolean)
        Try
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(PRG_LOG))
            IO.File.AppendAllText(PRG_LOG, Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & pText.TrimEnd() & vbNewLine)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Check the menu item when the program starts with Windows.
    ''' </summary>
    Public Sub AutoStartup_Verify(ByVal pTSM As ToolStripMenuItem)
        Try
            Using RK As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(PRG_RunKey)
                pTSM.Checked = RK.GetValue(PRG_Name) IsNot Nothing
            End Using
        Catch ex As Exception
            Update_LOG("ERROR [AutoStartup_Verify] [" & ex.Message & "]", False, "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Add or remove the Run value that starts the exe with Windows, and flip the menu item.
    ''' </summary>
    Public Sub AutoStartup_AddRemove(ByVal pTSM As ToolStripMenuItem)
        Try
            Using RK As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(PRG_RunKey)
                If pTSM.Checked Then
                    RK.DeleteValue(PRG_Name, False)
                Else
                    RK.SetValue(PRG_Name, """" & PRG_Path & """")
                End If
            End Using
            pTSM.Checked = Not pTSM.Checked
        Catch ex As Exception
            Update_LOG("ERROR [AutoStartup_AddRemove] [" & ex.Message & "]", False, "", False)
        End Try
    End Sub
End Module
