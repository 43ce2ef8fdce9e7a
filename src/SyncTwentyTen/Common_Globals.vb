Option Strict On
Option Explicit On
Imports System.Reflection
Imports System
Imports Microsoft.Win32
Module Common_GLobals
    Public Software_Heading As String
    Public Reseller_Page_Name As String
    Public Product_Identification_Number As Int32
    Public bolCheckEvaluationCounter As Boolean
    Public Our_Remote_Host As String
    Public Our_Remote_Port As Int32
    ''' <summary>
    ''' A single CDKey shared by the whole program, so its Status back-off value carries across
    ''' every check made through it.
    ''' </summary>
    Public oCDKey As New CDKey
    Public Our_Product_Version_Number As String
    Public bolSilentMode As Boolean
    ''' <summary>
    ''' An upper bound of 4 gives five elements, indexed 0 to 4.
    ''' </summary>
    Public Counter_Array(4) As Counter_Record
    Public strSupportEmailAddress As String
    Public bolAbortConnection As Boolean
    Public MyDataEncryptor As MyDesEncryptor
    Public strBuild As String
    Public strVersionNumver As String
    Public strNumUsers As String
    Public Melritra_Registration_Page As String

    Public Melritra_Purchase_Page As String
    ''' <summary>
    ''' licExpired is 0, so a licStatus variable that was never assigned reads as expired.
    ''' </summary>
    Public Enum licStatus
        licExpired = 0
        licEval = 1
        licRegistered = 2
    End Enum

    Structure Counter_Record
        Dim Prime_Number_To_Use As Int32
        Dim Quantity_Of_Counter As Int32
    End Structure

    ''' <summary>
    ''' This is held as text and must be converted to a Date before any date comparison.
    ''' </summary>
    Public Const Date_License_To As String = "1/01/2100"
    Public Our_License_Manager As Melritra54123
    Public bolLicenseEnteredAndValid As Boolean
    Public PRIME_GEN As Integer
    Public Crypto_Keyword As String
    Public My_Hidden_Register As String
    Public My_Extension_Register As String
    Public Max_Number_Of_Converts As Int32
    Public frmMainLicenseActivation As frmLicenseActivation
    ''' <summary>
    ''' In VB.NET the trailing As String applies to all four names, so each one is a String.
    ''' </summary>
    Public strMaster1, strSubmaster1, strSubmaster10, strSubmaster3 As String
    Public Number_Of_Evaluation_Days As Int32
    Public Activation_Error_Action As Int32
    Public Const Our_Default_Registration_Page As String = "http://www.registration.example/reg_product_for_unlock_code2.htm"
    Public bolLocalMachine As Boolean
End Module
