Imports System.Diagnostics

''' <summary>
''' syveVelCleanup run as the sync engine starts it, with its working folder moved to a folder of
''' the test's own.
''' </summary>
Public Class CleanupTests

    ''' <summary>
    ''' Runs the cleanup program under Mono with the arguments as given. XDG_CONFIG_HOME moves its
    ''' config home, where its working folder lies, to the given folder, and MONO_IOMAP=all lets
    ''' Mono match paths without regard to case or separator.
    ''' </summary>
    Private Shared Function Run_Cleanup(ByVal Arguments As String, ByVal Config_Folder As String) As Process
        Dim Start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "syveVelCleanup.exe") & """ " & Arguments)
        Start.UseShellExecute = False
        Start.EnvironmentVariables("XDG_CONFIG_HOME") = Config_Folder
        Start.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(Start)
    End Function

    <Fact>
    Public Sub Without_a_process_name_it_ends_at_once()
        ' Given no arguments, the program must exit within ten seconds.
        Using Cleanup As Process = Run_Cleanup("", Path.GetTempPath())
            Assert.True(Cleanup.WaitForExit(10000))
        End Using
    End Sub

    <Fact>
    Public Sub It_ends_the_named_process_past_the_maximum_time_and_removes_left_mail_files()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "cleanup-tests-" & Guid.NewGuid().ToString("N"))
        Dim Work As String = Path.Combine(Folder, "torvolio-Sync-2014")
        Directory.CreateDirectory(Work)
        For Each Name As String In {"left.msg", "left.txt", "keep.dat"}
            File.WriteAllText(Path.Combine(Work, Name), "")
        Next
        ' A copy of sleep under a random name, so no other process shares that name. The cleanup
        ' is given the name with ".exe" added.
        Dim Target_Name As String = "sct" & New Random().Next(10000000, 99999999)
        File.Copy("/bin/sleep", Path.Combine(Folder, Target_Name))

        Using Target As Process = Process.Start(Path.Combine(Folder, Target_Name), "120"), Cleanup As Process = Run_Cleanup(Target_Name & ".exe", Folder)
            ' The target must still be running after 15 seconds, so it is not ended at once, and
            ' must end within 30 more. The .msg and .txt files are then removed while keep.dat
            ' stays. The cleanup is killed because it may still be running.
            Assert.False(Target.WaitForExit(15000))
            Assert.True(Target.WaitForExit(30000))
            Dim Until As Date = Now.AddSeconds(10)
            Do While File.Exists(Path.Combine(Work, "left.txt")) And Now < Until
                Threading.Thread.Sleep(200)
            Loop
            Cleanup.Kill()
        End Using
        Assert.Equal({"keep.dat"}, Directory.GetFiles(Work).Select(AddressOf Path.GetFileName))
        Directory.Delete(Folder, True)
    End Sub

End Class
