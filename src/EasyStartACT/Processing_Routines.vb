' Starts an existing file as a new process with the given parameters. On Error Resume Next turns a
' failed launch into a nonzero Err.Number instead of an exception. In that case the file path is
' copied to the clipboard and a message is shown. A missing file only gets an error message.
Imports System.IO

Module Processing_Routines

    Public Sub Run_File_In_Windows(strFilename As String, strParameters As String)

        If File.Exists(strFilename) Then
            '------------------------------------------------------------------------------
            ' ExtractINIData.exe for example
            '------------------------------------------------------------------------------

            On Error Resume Next

            ' Clearing first means a nonzero Err.Number below can only come from Process.Start.
            Err.Clear()
            Process.Start(strFilename, strParameters)

            If Err.Number <> 0 Then
                Err.Clear()

                System.Windows.Forms.Clipboard.Clear()
                System.Windows.Forms.Clipboard.SetText(strFilename)

                MsgBox("Your Windows security settings disabled our software from opening the link requested." & vbCrLf _
                    & "Plese setup your system to allow our software to start Windows scripts." & vbCrLf _
                    & "Contact Your anti-virus manufacturer if you have questions on how to do it." & vbCrLf _
                    & "We apologize for this error.")
            End If
            '------------------------------------------------------------------------------
        Else
            MsgBox("Error on Run_File_In_Windows. File: " & strFilename & " does not exist.")
        End If

    End Sub


End Module
