' A form with two test buttons. One sets the working directory, the index database path and the
' OLE DB provider, then checks that the provider is available and reports the outcome in a message
' box. The other creates a Redemption session, attaches it to the running Outlook session and
' opens a folder picker.
Imports System.Runtime
Imports ADODB

Public Class _torvolio_Sync_Main

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        GlobalVariables.Working_Directory = "C:\Users\UserName\AppData\Roaming\torvolio-Sync-2014\"

        GlobalVariables.MainSyncDBPath = GlobalVariables.Working_Directory & "123syncU1Index.accdb"
        ' This second assignment replaces the path built on the line above, so this path is the
        ' one used.
        GlobalVariables.MainSyncDBPath = "C:\Temp\123syncU1Index.accdb"
        GlobalVariables.MainDataProvider = "Microsoft.ACE.OLEDB.12.0"
        ' A False result means the ACE provider could not be used; the handler shows setup
        ' guidance and stops.
        If Check_For_Index_Database_Provider() = False Then
            MsgBox("ERROR ON RETRIEVING INDEX DATABASE CONNECTION PROVIDER. " & vbCrLf & vbCrLf & _
                 "THIS ERROR IS CAUSED WHEN THE MS-ACCESS DATABASE RUNTIME USED FOR INDEXING HAS NOT BEEN INSTALLED." & vbCrLf & vbCrLf & _
                 "PLEASE DOWNLOAD THE ACCESS 2013 RUNTIME FROM THE MICROSOFT WEB SITE AND INSTALL IT." & vbCrLf & vbCrLf & _
                 "If you have installed Access 2010 or Access 2013 Runtime, instruct torvolio Sync to use the appropriate Access Runtime." & vbCrLf & _
                 "To set the correct Access Runtime, go to Tools->Advanced->Settings->Change Index Runtime Version and select the supported Runtime." & vbCrLf & _
                 "Restart torvolio Sync and your database settings will then be available." & vbCrLf & vbCrLf & _
                 "We apologize for the inconvenience")
            Exit Sub
        Else
            MsgBox("Acces Database test SUCCESS!!!!")
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim RDOSession1 As Redemption.RDOSession
        Dim oRDOFolder As Object
        Dim myOlApp As Object

        Try
            ' Creates the session by COM ProgID. A failure shows the error text and leaves the
            ' handler.
            RDOSession1 = CreateObject("RDODebug64.RDOSession")
        Catch ex As Exception
            MsgBox("Error on creating RDOSession: err: " & Err.Description)
            Exit Sub
        End Try

        MsgBox("Sessions Created!")
        ' GetObject with no path attaches to an already running Outlook instance. It sits outside
        ' any Try, so an error here propagates out of the handler.
        myOlApp = GetObject(, "Outlook.Application")
        ' Sharing Outlook's MAPI object makes the RDO session use Outlook's logged-on profile
        ' without a separate logon.
        RDOSession1.MAPIOBJECT = myOlApp.Session.MAPIOBJECT

        oRDOFolder = RDOSession1.PickFolder(, "Enter folder", Me)
    End Sub
End Class
