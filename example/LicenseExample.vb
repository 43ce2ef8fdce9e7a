' The README's example: a program that keeps its trial and licence with the dalbeRo licence library.
' Start: mono LicenseExample.exe [/register]   (/register opens the activation dialog)
Module LicenseExample
    Sub Main(ByVal args() As String)
        Dim oLicense As New dalbeRo.Melritra54123
        oLicense.varMy_Hidden_Root = "Software\dalbeRo.Example"
        oLicense.varMy_Hidden_Register = "{Example-Hidden}"
        oLicense.varMy_Extension_Register = "{Example-Extension}"
        oLicense.varEncryptionKeyword = "EXAMPLEKEYWORD"
        oLicense.varEncryptionWordString1 = "EXAMPLEMASTER"
        oLicense.varLicense_Prime_Number = 191
        oLicense.varInit_Counter_Value = 200
        oLicense.varSoftwareHeading = "Example"
        oLicense.HostToConnectTo = "127.0.0.1"
        oLicense.PortNumber = 80

        If Not oLicense.Check_If_Software_Already_Installed Then oLicense.Create_Hidden_Key()
        Console.WriteLine("Licence: " & oLicense.Is_License_Valid().ToString() & ", trial days left: " & oLicense.Days_Until_Dead)
        If args.Length > 0 AndAlso args(0) = "/register" Then oLicense.Enter_License()
    End Sub
End Module
