' Stand-in for the ACT! installer: ACT! is a host program and is not rebuilt. It records the version of the
' ACT! stand-in (Act.Framework.dll) under HKLM\SOFTWARE\ACT\Act7Updater, where the parts look for ACT!.
Module ActSetup
    Public Const ActVersion As String = "21.1.0"

    Sub Main()
        Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\ACT\Act7Updater")
            Key.SetValue("LastAppliedUpdateVersion", ActVersion)
        End Using
        Console.WriteLine("ACT! stand-in " & ActVersion & " registered.")
    End Sub
End Module
