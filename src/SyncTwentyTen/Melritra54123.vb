Imports System.Runtime.InteropServices

''' <summary>
''' COM clients create this class through the ProgId "Melritra21". Renaming it breaks late-bound
''' callers that create the object by that name.
''' </summary>
<ProgId("Melritra21")> Public Class Melritra54123

    ''' <summary>
    ''' COM callers receive these values as plain integers, so renumbering 0, 1 and 2 changes what
    ''' they see.
    ''' </summary>
    Public Enum licStatus
        licRegistered = 2
        licEval = 1
        licExpired = 0
    End Enum

#Region " Declare Private Variables "
#Region " Melritra_Registration Variables "

#End Region
#End Region

#Region " Standard Public Functions (Create, Check Status, Enter License) "
    '3) Create the hidden keys ( if this is not the first time we run the program, then these keys will already exist.
    Public Function Create_Hidden_Key() As Boolean
        Create_Hidden_Key = Melritra_Registration.Create_Hidden_Registry_Keys
    End Function


    '6) Enter the license information ( if this is the second time we run the program, then this will have already
    '   gone and done it's stuff.
    Public Sub Enter_License()
        ' See if the license is still good.
        bolSilentMode = False
        Dim frmLicScreen As New frmLicenseActivation

        frmLicScreen.strSerialNumberOfProduct = Get_Application_Registry_Data(500)
        ' ShowDialog blocks until the form closes. Nothing from the form is returned to the caller
        ' here.
        frmLicScreen.ShowDialog()


    End Sub


    Public Sub Web_Email_Registration()
        ' See if we have to go fetch the web registration.
        ' Essentially this was done so that we can know which users can be e-mailed to tell them that the license has been upgraded.
        Web_Registration()
    End Sub


    '8) Enter License Information for 2 or 3 users.
    Public Function U23(ByVal iNumberOfUsers As Integer, ByVal EncryptionString1Year As String, ByVal EncryptionString3Month As String, ByVal EncryptionString10Year As String, Optional ByVal EncryptResetExp As String = "") As Boolean
        ' Set the number of users.
        bolLicenseEnteredAndValid = False
        ' The result is read from the shared flag after the dialog closes, so it was cleared
        ' above. Without that, a success from an earlier call would be returned.
        Dim LicenseInformation As frmLicense = New frmLicense
        ' Set the number of users that we want to activate licenses for...
        LicenseInformation.Number_Of_Users = iNumberOfUsers

        ' Need to set the license stuff to be accurate...
        LicenseInformation.strEncryptionString1Year = EncryptionString1Year
        LicenseInformation.strEncryptionString3Month = EncryptionString3Month
        LicenseInformation.strEncryptionString10Year = EncryptionString10Year

        ' Set the Reset Exp license for this...
        LicenseInformation.strEncryptionRExp = EncryptResetExp
        ' This call is modal, so U23 returns only after the user closes the form.
        LicenseInformation.ShowDialog()

        ' Return a boolean variable stating whether or not the license is correct...
        U23 = bolLicenseEnteredAndValid
    End Function

    Public Function U27(ByVal iNumberOfUsersToLicenseFor As Integer, ByVal strEncryptionToBeUsed As String, ByVal EncryptionString3Month As String, ByVal EncryptionString10Year As String, Optional ByVal EncryptResetExp As String = "") As Boolean
        ' This is cleared for the same reason as in U23: the return value is the flag as it stands
        ' after the dialog.
        bolLicenseEnteredAndValid = False

        ' f) based on the selected license, enter in the license coding...
        ' Use the 2,3 MS Licensing Melritra Window.  This is a generic window which can be used by either one.
        Dim LicenseInformation As frmLicense_Activation2 = New frmLicense_Activation2

        ' Set the number of users that we want to activate licenses for...
        LicenseInformation.Number_Of_Users = iNumberOfUsersToLicenseFor

        ' Need to set the license stuff to be accurate...
        LicenseInformation.strEncryptionString1Year = strEncryptionToBeUsed
        ' Need to set the reset exp String.
        LicenseInformation.strEncryptionRExp = EncryptResetExp

        ' This is modal. The flag read below reflects only what happened while this form was open.
        LicenseInformation.ShowDialog()

        ' Return result.
        U27 = bolLicenseEnteredAndValid
    End Function

    Public Sub M1()
        ' First reset the registry information.
        Reset_License_Number()
    End Sub

    ''' <summary>
    ''' This always returns True, so callers cannot tell from it whether Set_Expiration_Key
    ''' succeeded.
    ''' </summary>
    Public Function Retrieve_Expiration_Key() As Boolean
        ' Retrieve the expiration date, and set it as the registry key variable.
        Set_Expiration_Key()
        Retrieve_Expiration_Key = True
    End Function

    ' Check to see if the license is still valid...
    Public Function Is_License_Valid() As licStatus
        Is_License_Valid = Check_For_License_Status()
    End Function

    ''' <summary>
    ''' This is separate from Is_License_Valid and returns the status from the dated-licence check
    ''' instead.
    ''' </summary>
    Public Function Is_Dated_License_Valid() As licStatus
        Is_Dated_License_Valid = Check_For_Dated_License_Status()

    End Function

#End Region

End Class
