''' <summary>
''' Update check, checksum check and statistics, against the stubs/ server started by each test.
''' </summary>
Public Class Test_WEB
    Inherits FormTest

    ''' <summary>
    ''' Starts the program and points its server setting at the stub.
    ''' </summary>
    Private Function StartWith(ByVal S As Stub) As Form_Main
        Dim F As Form_Main = StartForm()
        ' Only requests made after this assignment reach this test's stub.
        PRG_Web = S.Url
        Return F
    End Function

    <Fact> Sub CheckForUpdates_NewerVersionOffersTheDownloadAndClosesTheProgram()
        Using S As New Stub, Boxes As New MsgBoxes(DialogResult.Yes)
            ' The stub answers /version with 99.0.0, and Version comparison ranks it above
            ' PRG_Version as long as the latter's major part is below 99; the file's content plays
            ' no part here.
            S.Publish("99.0.0", GetType(Form_Main).Assembly.Location)
            Dim F As Form_Main = StartWith(S)
            F.TSM_Update.PerformClick()
            ' Answering Yes enables Timer_Close and opens the download page, and the box text
            ' carries the version through Version.ToString.
            Assert.Contains("available: 99.0.0", Boxes.Texts.Single)
            Assert.True(F.Timer_Close.Enabled)
            ' Shortening the interval after the timer is enabled makes the close come within
            ' WaitFor's 5 seconds rather than 10 s later.
            F.Timer_Close.Interval = 10
            Assert.True(WaitFor(Function() F.IsDisposed))
            Assert.True(PRG_Exit)
        End Using
    End Sub

    <Fact> Sub CheckForUpdates_SameVersionIsUpToDate()
        Using S As New Stub, Boxes As New MsgBoxes
            Dim F As Form_Main = StartWith(S)
            ' Equal versions are not greater, so the menu's check takes the up-to-date branch and
            ' shows that box.
            S.Publish(PRG_Version, PRG_Path)
            F.TSM_Update.PerformClick()
            Assert.Contains("is up to date", Boxes.Texts.Single)
        End Using
    End Sub

    <Fact> Sub CheckForUpdates_NoAnswerSaysSoUnlessSilent()
        ' Disposing at once kills the server process but keeps its URL, so requests to it fail and
        ' WEB_CheckUpdate takes its catch branch.
        Dim S As New Stub
        S.Dispose()
        Using Boxes As New MsgBoxes
            Dim F As Form_Main = StartWith(S)
            ' In silent mode the failure is only logged and False returned; the menu click that
            ' follows expects the warning box.
            Assert.False(WEB_CheckUpdate(True, Nothing))
            Assert.Empty(Boxes.Texts)
            F.TSM_Update.PerformClick()
            Assert.StartsWith("Unable to check for updates", Boxes.Texts.Single)
        End Using
    End Sub

    <Fact> Sub Checksum_QuietOnThePublishedBuildWarnsOnAnotherLogsAnUnknownVersion()
        Using S As New Stub, Boxes As New MsgBoxes
            StartWith(S)
            ' With nothing published, /md5 answers 404, WebClient throws, and the error is the
            ' last line Update_LOG appends.
            WEB_Verify_MD5_EXE()
            Assert.Contains("ERROR [WEB_Verify_MD5_EXE]", IO.File.ReadAllText(PRG_LOG).Split({vbNewLine}, StringSplitOptions.RemoveEmptyEntries).Last)
            S.Publish(PRG_Version, PRG_Path)
            WEB_Verify_MD5_EXE()
            Assert.Empty(Boxes.Texts)
            S.Publish(PRG_Version, GetType(Form_Main).Assembly.Location)
            ' The published file is replaced by another, so the MD5 the server returns changes; a
            ' mismatch with the local hash, which is compared case-insensitively, brings the
            ' warning box.
            WEB_Verify_MD5_EXE()
            Assert.Contains("is not the published one", Boxes.Texts.Single)
        End Using
    End Sub

    <Fact> Sub Statistics_UpdateTimerSendsAUsageHitAfterTheCheckAndErrorsAreReported()
        Using S As New Stub
            Dim F As Form_Main = StartWith(S)
            S.Publish(PRG_Version, PRG_Path)
            Assert.True(WaitFor(Function()
                                    ' Lowering the interval inside the poll catches the timer
                                    ' while it runs; the assertions below expect two ticks, the
                                    ' update check and then the usage hit, with the timer stopped
                                    ' afterwards.
                                    If F.Timer_Update.Interval <> 50 Then F.Timer_Update.Interval = 50
                                    Return S.Printed.Contains("HIT usage")
                                End Function))
            Assert.Equal(2, GLB_Timer_CK_count)
            Assert.False(F.Timer_Update.Enabled)
            ' The error hit carries the message escaped in the msg parameter, and the stub prints
            ' the raw query, so the text can be found in its output.
            GA_Report_ERR("Timer_Update_Tick_test")
            Assert.True(WaitFor(Function() S.Printed.Contains("HIT error") AndAlso S.Printed.Contains("Timer_Update_Tick_test")))
        End Using
    End Sub
End Class
