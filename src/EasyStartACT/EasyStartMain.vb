' Starts a sync executable that matches the installed version number. Main asks
' Retrieve_Executable_Name for a path, and that function gets the version from
' Retrieve_ACT_Version_Number. That function reads a cached registry setting (index 1) first.
' Otherwise it maps the detected version to a short form and saves it there. If no version can be
' found, or the file is missing, frmSelectACTVersion is shown. The path is then rebuilt from the
' registry after the dialog closes. Get_Major_Release and Get_Minor_Release split a dotted version
' string into integer parts.
Imports System.IO

Module EasyStartMain
    Public bolFoundACTVersion As Boolean = False

    Sub Main()
        Dim strExecutableName As String

        ' This call may itself show the version dialog when no version is stored or detected, so
        ' the user can be prompted here before the file check.
        strExecutableName = Retrieve_Executable_Name()
        ' Look for the file torvolio-sync-##.# in the program directory
        If Not File.Exists(strExecutableName) Then
            ' The dialog's result is not read from the form. The path is rebuilt from the registry
            ' on the next line, so only what the form stores in the registry changes the outcome.
            Dim objFormSelectVersion As frmSelectACTVersion
            objFormSelectVersion = New frmSelectACTVersion
            objFormSelectVersion.ShowDialog()
            strExecutableName = Retrieve_Executable_Name()
            ' A second failure ends the program after the message. There is no further retry loop.
            If Not File.Exists(strExecutableName) Then
                MsgBox("Could not find torvolio Sync Executable " & strExecutableName & " for your version of ACT!. Contact torvolio Sync Support.")
                Exit Sub
            End If
        End If
        ' The executable is launched with an empty argument string.
        Processing_Routines.Run_File_In_Windows(strExecutableName, "")

    End Sub

    Private Function Retrieve_Executable_Name() As String
        Dim strVersionNumber As String
        strVersionNumber = Retrieve_ACT_Version_Number()

        ' An empty version means neither the cached setting nor detection produced a usable value,
        ' so the user is asked for one.
        If Len(strVersionNumber) = 0 Then
            Dim objFormSelectVersion As frmSelectACTVersion
            objFormSelectVersion = New frmSelectACTVersion
            objFormSelectVersion.TxtMessage.Text = "Please enter the ACT! Version you are running."
            objFormSelectVersion.ComboACTVersionNumber.Text = strVersionNumber
            objFormSelectVersion.ShowDialog()
            ' Setting 1 is read back after the dialog closes. "Other" is reported as unchanged.
            ' Any other value is written back and announced.
            strVersionNumber = RegistryRoutines.Get_Application_Registry_Data(1)
            If strVersionNumber = "Other" Then
                MsgBox("ACT! Version not changed.")
            Else
                RegistryRoutines.Set_Registry_Data(1, strVersionNumber)
                MsgBox("ACT! Version Changed to " & strVersionNumber)
            End If

        End If

        ' Registry setting 0 is joined to the file name with no separator added, so it must end in
        ' one. Version "21.1" gives "torvolio-sync-21.1.exe".
        Retrieve_Executable_Name = RegistryRoutines.Get_Application_Registry_Data(0) & "torvolio-sync-" & strVersionNumber & ".exe"

    End Function

    ''' <summary>
    ''' The cached setting 1 wins whenever it is non-empty. Detection and mapping run only when it
    ''' is empty, and a mapped result is saved so later runs skip detection.
    ''' </summary>
    Private Function Retrieve_ACT_Version_Number() As String
        ' Look in registry for setting
        Dim strVersion As String = ""
        strVersion = RegistryRoutines.Get_Application_Registry_Data(1)

        If Len(strVersion) = 0 Then
            strVersion = RegistryRoutines.Get_ACT_Version_Number()

            Dim strMajorVersion As String
            ' The detected string is assumed to look like "NN.N...". The first two characters give
            ' the major number, and the fourth character gives the sub version. For example,
            ' "20.2.183" gives major "20" and sub "2", which maps to "20.2".
            strMajorVersion = Left(strVersion, 2)

            Select Case strMajorVersion
                Case "21"
                    Dim strSubVersion As String
                    strSubVersion = Mid(strVersion, 4, 1)

                    Select Case strSubVersion
                        Case "0"
                            strVersion = "21"
                        Case "1"
                            strVersion = "21.1"
                        Case "2"
                            strVersion = "21.2"
                        Case Else
                            ' Assume .0
                            strVersion = "21"
                    End Select

                Case "20"
                    Dim strSubVersion As String
                    strSubVersion = Mid(strVersion, 4, 1)

                    Select Case strSubVersion
                        Case "0"
                            strVersion = "20"
                        Case "1"
                            strVersion = "20.1"
                        Case "2"
                            strVersion = "20.2"
                        Case Else
                            ' Assume .0
                            strVersion = "20"
                    End Select

                Case "19"
                    Dim strSubVersion As String
                    strSubVersion = Mid(strVersion, 4, 1)

                    Select Case strSubVersion
                        Case "0"
                            strVersion = "19"
                        Case "1"
                            strVersion = "19.1"
                        Case "2"
                            strVersion = "19.2"
                        Case Else
                            ' Assume .0
                            strVersion = "19"
                    End Select

                Case "18"
                    Dim strSubVersion As String
                    strSubVersion = Mid(strVersion, 4, 1)

                    Select Case strSubVersion
                        Case "0"
                            strVersion = "18"
                        Case "1"
                            strVersion = "18.1"
                        Case "2"
                            strVersion = "18.2"
                        Case Else
                            ' Assume .0
                            strVersion = "18"
                    End Select
                ' Majors 14 to 21 share one rule. Sub "0", "1" or "2" maps to major, major.1 or
                ' major.2, and any other digit falls back to the bare major.
                Case "17" ' First release was 17.1
                    Dim strSubVersion As String
                    strSubVersion = Mid(strVersion, 4, 1)

                    Select Case strSubVersion
                        Case "0"
                            strVersion = "17"
                        Case "1"
                            strVersion = "17.1"
                        Case "2"
                            strVersion = "17.2"
                        Case Else
                            ' Assume .0
                            strVersion = "17"
                    End Select
                Case "16" ' First release was 16.1 .. no 16.0
                    Dim strSubVersion As String
                    strSubVersion = Mid(strVersion, 4, 1)

                    Select Case strSubVersion
                        Case "0"
                            strVersion = "16"
                        Case "1"
                            strVersion = "16.1"
                        Case "2"
                            strVersion = "16.2"
                        Case Else
                            ' Major 16 is the one case whose fallback is ".1" rather than the bare
                            ' major.
                            strVersion = "16.1"
                    End Select
                Case "15" ' First release was 15.1 .. no 15.0
                    Dim strSubVersion As String
                    strSubVersion = Mid(strVersion, 4, 1)

                    Select Case strSubVersion
                        Case "0"
                            strVersion = "15"
                        Case "1"
                            strVersion = "15.1"
                        Case "2"
                            strVersion = "15.2"
                        Case Else
                            ' Assume .0
                            strVersion = "15"
                    End Select
                Case "14"
                    Dim strSubVersion As String
                    strSubVersion = Mid(strVersion, 4, 1)

                    Select Case strSubVersion
                        Case "0"
                            strVersion = "14"
                        Case "1"
                            strVersion = "14.1"
                        Case "2"
                            strVersion = "14.2"
                        Case Else
                            ' Assume .0
                            strVersion = "14"
                    End Select
                Case "13"
                    ' For 12 and 13, only sub "0" gives the bare major. Any other character, even
                    ' "2", maps to ".1".
                    If Mid(strVersion, 4, 1) = "0" Then
                        strVersion = "13"
                    Else
                        strVersion = "13.1"
                    End If
                Case "12"
                    If Mid(strVersion, 4, 1) = "0" Then
                        strVersion = "12"
                    Else
                        strVersion = "12.1"
                    End If
                Case "11"
                    ' Majors 11 and 10 map to one fixed string whatever the sub version is.
                    strVersion = "11.1"
                Case "10"
                    strVersion = "10.3"
                Case Else
                    ' if we get here, make something up ?
                    If IsNumeric(Left(strVersion, 2)) Then
                        Return CType(CInt(Convert.ToInt16(Left(strVersion, 2))), String)
                    Else
                        ' A non-numeric prefix yields an empty result. It is not cached, and
                        ' Retrieve_Executable_Name then prompts the user.
                        strVersion = ""
                    End If
            End Select

            ' Only non-empty mapped values are cached, so an empty result never overwrites the
            ' setting.
            If Len(strVersion) > 0 Then
                RegistryRoutines.Set_Registry_Data(1, strVersion)
            End If
        End If

        Retrieve_ACT_Version_Number = strVersion
    End Function

    ''' <summary>
    ''' Returns the integer before the first dot, for example 20 for "20.2.183". A string with no
    ''' dot gives 0. The untyped parameter relies on implicit conversion of the Left result to
    ''' Integer.
    ''' </summary>
    Private Function Get_Major_Release(ByVal strACTReleaseNumber) As Integer

        Dim iPos As Integer
        Dim lRet As Integer = 0

        iPos = InStr(strACTReleaseNumber, ".")
        If iPos = 0 Then
            Get_Major_Release = 0
        Else
            lRet = Left(strACTReleaseNumber, iPos - 1)
        End If
        Get_Major_Release = lRet
    End Function

    ''' <summary>
    ''' Returns the integer between the first and second dots, for example 2 for "20.2.183". A
    ''' string with no dot gives 0.
    ''' </summary>
    Private Function Get_Minor_Release(ByVal strACTReleaseNumber) As Integer

        Dim iPos As Integer
        Dim iPos2 As Integer
        Dim lRet As Integer = 0

        iPos = InStr(strACTReleaseNumber, ".")
        ' The search for the second dot starts just after the first one. The gap between the two
        ' positions is the length of the minor part.
        iPos2 = InStr(iPos + 1, strACTReleaseNumber, ".")

        If iPos = 0 Then
            Get_Minor_Release = 0
        Else
            lRet = Mid(strACTReleaseNumber, iPos + 1, iPos2 - iPos - 1)
        End If
        Get_Minor_Release = lRet
    End Function

End Module
