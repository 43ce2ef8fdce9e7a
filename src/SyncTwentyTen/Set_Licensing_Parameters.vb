''' <summary>
''' Fills the shared Our_License_Manager object, along with Software_Heading and Reseller_Page_Name,
''' with fixed registration, connection and encryption settings. My_Card is set to a new marker as
''' each group of assignments is reached, and the error handler shows the last marker reached, which
''' narrows down the failing group. After the product-version line, the marker stays at 0005 for
''' every remaining assignment. varProductVersionNumber is assigned twice, and the later value, the
''' file version string alone, is the one left in place. Errors are cleared and the routine simply
''' exits, so callers get no sign that setup failed.
''' </summary>
Module Set_Licensing_Parameters

    Public Sub Set_Registration_And_Encryption_Variables()

        Dim My_Card As String
        On Error GoTo Err_Handler

        My_Card = "0001"

        Our_License_Manager.varMy_Hidden_Root = "Software\Microsoft\Active Setup\Installed Components"
        My_Card = "0002"
        Our_License_Manager.HostToConnectTo = "203.0.113.10"
        My_Card = "0003"
        Our_License_Manager.PortNumber = 80
        My_Card = "0004"
        Our_License_Manager.varProductVersionNumber = CStr(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileMajorPart) & "." & CStr(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileMinorPart) & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion
        My_Card = "0005"
        Our_License_Manager.Create_In_Local_Machine = False
        Our_License_Manager.varMy_Hidden_Register = "{MSFT09ASD20KLJ-DSAFLOEI9309-EIJ90948IJIODL}"
        Our_License_Manager.varMy_Extension_Register = "{390939623-34198JKLDS90-JKBOILKJDF0)"
        Our_License_Manager.varEncryptionKeyword = "YOUR_ENCRYPTION_KEYWORD"
        Our_License_Manager.varEncryptionWordString1 = "YOUR_ENCRYPTION_WORD_STRING_1"
        Our_License_Manager.varEncryptionWordString2 = "YOUR_ENCRYPTION_WORD_STRING_2"

        Software_Heading = "torvolio Sync"
        Our_License_Manager.varLicense_Prime_Number = 191
        Our_License_Manager.varInit_Counter_Value = 200


        Reseller_Page_Name = "link-a2o-2011.dat"
        Our_License_Manager.varRegistrationPage = "http://www.registration-vendor.example/regform1.htm"
        Our_License_Manager.varSoftwareHeading = Software_Heading
        Our_License_Manager.varProductID = 3813
        Our_License_Manager.varProductVersionNumber = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion

Get_Out:
        Exit Sub

Err_Handler:
        Call MsgBox("Error " & My_Card & " on license procedure. Err: " & Err.Description)

        Err.Clear()
        GoTo Get_Out

    End Sub
End Module
