Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Public NotInheritable Class frmSystemTray
    Inherits System.Windows.Forms.Form
    'create a contextMenu1 and three menuItems
    'the events are wired to the menuItems
    Private contextMenu1 As ContextMenu
    Friend WithEvents menuItem1 As MenuItem
    Friend WithEvents menuItem2 As MenuItem
    Friend WithEvents menuItem3 As MenuItem
    Friend WithEvents notifyIcon1 As NotifyIcon
    Dim MyComponents As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'create a new instance of the notify icon
        'pass it the components from the form
        components = New System.ComponentModel.Container()
        contextMenu1 = New System.Windows.Forms.ContextMenu

        'create the menuItems
        menuItem1 = New System.Windows.Forms.MenuItem
        menuItem2 = New System.Windows.Forms.MenuItem
        menuItem3 = New System.Windows.Forms.MenuItem

        'add the items to the contextMenu1
        contextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() _
                                        {menuItem1, menuItem2})

        ' Initialize menuItem1
        menuItem1.Index = 0
        menuItem1.Text = "Show Conversion Status"

        ' Initialize menuItem2
        menuItem2.Index = 1
        menuItem2.Text = "Stop Background Conversion and Exit"

        ClientSize = New System.Drawing.Size(292, 266)
        Text = "torvolio-Synchronizer Background Processing"
        ' Initialize notifyIcon
        notifyIcon1 = New NotifyIcon(components)

        ' The Icon property sets the icon that will appear
        ' in the systray for this application
        notifyIcon1.Icon = New System.Drawing.Icon(String.Concat(GlobalVariables.Home_Directory, "ConvertIcon.ico"))

        ' The ContextMenu property sets the menu that will
        ' appear when the systray icon is right clicked
        notifyIcon1.ContextMenu = Me.contextMenu1

        ' The Text property sets the text that will be displayed,
        ' in a tooltip, when the mouse hovers over the systray icon.
        notifyIcon1.Text = "torvolio-Synchronizer Background Processing"
        ' The icon appears only now, after its image and menu are set.
        notifyIcon1.Visible = True

    End Sub 'New

    Private Sub menuItem1_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles menuItem1.Click
        GlobalVariables.bolBackgroundVerbose = True
        ' The status form must already exist, or Show fails on Nothing.
        GlobalVariables.frmStatusFormDisplay.Show()
        GlobalVariables.frmStatusFormDisplay.BringToFront()

    End Sub

    ''' <summary>
    ''' This handler runs for menuItem2, the stop item, despite its name.
    ''' </summary>
    Private Sub menuItem2_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles menuItem2.Click
        Dim CancelVerbose As Integer
        CancelVerbose = MsgBox("Do you want to cancel the conversion?", MsgBoxStyle.YesNo)
        ' MsgBox returns MsgBoxResult.Yes, whose value is 6, only when the user picks Yes.
        If CancelVerbose = 6 Then
            ' This raises the flag and removes the tray icon; nothing here stops the conversion or
            ' closes this form.
            GlobalVariables.bolCancelConversion = True
            notifyIcon1.Dispose()
        End If
    End Sub

End Class
