' Stand-in for the product's Windows installer (not part of the first commit): it records the
' install folder in the registry where the parts read it, as the installer does on Windows.
' HKLM Software\123Sync2014 HomeDir (setting 0 of 001, 002, 004, 007, 008) and
' HKCU Software\123Sync2014 Homedir (setting 7 of 006), both ending in a separator.
Imports Microsoft.Win32

Module Install
    Sub Main()
        Dim strHome As String = AppDomain.CurrentDomain.BaseDirectory
        If Not strHome.EndsWith(IO.Path.DirectorySeparatorChar) Then strHome &= IO.Path.DirectorySeparatorChar
        Using oKey As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\123Sync2014")
            oKey.SetValue("HomeDir", strHome)
        End Using
        Using oKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\123Sync2014")
            oKey.SetValue("Homedir", strHome)
        End Using
        Console.WriteLine("Installed in " & strHome)
    End Sub
End Module
