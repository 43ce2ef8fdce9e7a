''' <summary>
''' Status window for a synchronization run: it lets the user cancel the run, copy the listed status
''' messages to the clipboard, and keeps its size and position between openings. Closing the window
''' writes its height, width and position to stored settings, and loading reads them back.
''' </summary>
Public Class frmStatusBar

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub PictureStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PictureStop.Click

        Dim l_answer As Integer

        l_answer = MsgBox("Do you want to cancel the Synchronization?", MsgBoxStyle.YesNo)
        ' Sets both stop flags, one for the current user and one for the remaining users. The
        ' window stays open.
        If l_answer = vbYes Then
            Set_Stop_Processing_This_User(True)
            Set_Stop_Processing_Users(True)
        End If


    End Sub

    Private Sub CloseStatus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseStatus.Click
        ' Saves the current size and position before closing so that the Load handler can restore
        ' them next time.
        Set_Registry_Data(INI_SY.SIZE, Me.Height)
        Set_Registry_Data(INI_SY.WIDTH, Me.Width)
        Set_Registry_Data(INI_SY.SB, 1)
        Set_Registry_Data(INI_SY.POSY, Me.Top)
        Set_Registry_Data(INI_SY.POSX, Me.Left)

        Close()
    End Sub

    Private Sub frmStatusBar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim savedValue As Object

        'Status Window position information
        savedValue = Get_Application_Registry_Data(INI_SY.SIZE)
        ' Applies a stored value only when one exists, so on a first run the window keeps its
        ' designer size and position.
        If Len(savedValue) > 0 Then
            Height = Get_Application_Registry_Data(INI_SY.SIZE)
        End If

        savedValue = Get_Application_Registry_Data(INI_SY.WIDTH)
        If Len(savedValue) > 0 Then
            Width = Get_Application_Registry_Data(INI_SY.WIDTH)
        End If

        savedValue = Get_Application_Registry_Data(INI_SY.POSY)
        If Len(savedValue) > 0 Then
            Top = Get_Application_Registry_Data(INI_SY.POSY)
        End If

        savedValue = Get_Application_Registry_Data(INI_SY.POSX)
        If Len(savedValue) > 0 Then
            Left = Get_Application_Registry_Data(INI_SY.POSX)
        End If


    End Sub

    Private Sub CopyToClipboard_Click(sender As Object, e As EventArgs) Handles CopyToClipboard.Click
        Dim i As Integer
        Dim l_statusmessages As String

        Clipboard.Clear()
        l_statusmessages = ""
        ' Any error after this point jumps to the exit without showing a message.
        On Error GoTo Err_CopyToClipboard
        For i = 0 To listErrorWarnings.Items.Count - 1
            ' Each line ends with a CRLF, so the items "A" and "B" become "A", CRLF, "B", CRLF.
            l_statusmessages = l_statusmessages + listErrorWarnings.Items.Item(i).Text + vbCrLf
        Next i
        ' With an empty list the text is an empty string, which Clipboard.SetText rejects. The
        ' handler then skips the confirmation message.
        Clipboard.SetText(l_statusmessages)
        MsgBox("Status messages copied to the clipboard.")
Exit_CopyToClipboard:
        Exit Sub
Err_CopyToClipboard:
        Resume Exit_CopyToClipboard
    End Sub
End Class
