Imports System.Windows.Forms
Imports Microsoft.Win32

''' <summary>
''' Base of the programs' tests: keeps the registry settings the programs share as they were, gives
''' each test a folder of its own, and answers the windows that a job opens while the test waits in
''' it (message boxes are noted in Messages and answered Yes; other dialogs the test does not
''' answer are noted by their title and closed).
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected Const Settings As String = "Software\123Sync2014"
    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"
    Protected ReadOnly Messages As New List(Of String)
    Protected Answer As Func(Of Form, Boolean) = Function(Open) False
    Protected ReadOnly TestWindows As New List(Of Form)

    Private ReadOnly Saved As New List(Of Tuple(Of RegistryKey, String, Dictionary(Of String, Object)))
    Private ReadOnly SavedPath As String = Environment.GetEnvironmentVariable("PATH")
    Private WithEvents DialogTimer As New Timer With {.Interval = 100}

    Sub New()
        For Each Hive In {Registry.CurrentUser, Registry.LocalMachine, Registry.LocalMachine}
            Dim KeyName = If(Saved.Count = 2, "SOFTWARE\ACT\Act7Updater", Settings)
            Dim Values As New Dictionary(Of String, Object)
            Using Key = Hive.CreateSubKey(KeyName)
                For Each Name In Key.GetValueNames() : Values(Name) = Key.GetValue(Name) : Next
            End Using
            Saved.Add(Tuple.Create(Hive, KeyName, Values))
        Next
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & SavedPath)
        DialogTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DialogTimer.Stop()
        For Each Open As Form In Application.OpenForms.Cast(Of Form)().Concat(TestWindows).ToList() : Open.Dispose() : Next
        For Each Item In Saved
            Using Key = Item.Item1.CreateSubKey(Item.Item2)
                For Each Name In Key.GetValueNames() : Key.DeleteValue(Name) : Next
                For Each Value In Item.Item3 : Key.SetValue(Value.Key, Value.Value) : Next
            End Using
        Next
        Environment.SetEnvironmentVariable("PATH", SavedPath)
        Directory.Delete(Folder, True)
    End Sub

    Private Sub DialogTimer_Tick(sender As Object, e As EventArgs) Handles DialogTimer.Tick
        For Each Open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not Open.Visible OrElse Answer(Open) Then Continue For
            If Open.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(Open.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Open)))
                Open.DialogResult = DialogResult.Yes
            ElseIf Open.Modal Then
                Messages.Add(Open.Text)
                Open.Close()
            End If
        Next
    End Sub

    ''' <summary>Writes a value straight into the registry (Nothing deletes it).</summary>
    Protected Shared Sub SetValue(Hive As RegistryKey, KeyName As String, Name As String, Value As Object)
        Using Key = Hive.CreateSubKey(KeyName)
            If Value Is Nothing Then Key.DeleteValue(Name, False) Else Key.SetValue(Name, Value)
        End Using
    End Sub

    Protected Shared Function GetValue(Name As String) As Object
        Using Key = Registry.CurrentUser.CreateSubKey(Settings)
            Return Key.GetValue(Name)
        End Using
    End Function

    ''' <summary>A program in the test's folder that notes in started.txt each start and its arguments.</summary>
    Protected Function Program(Name As String) As String
        File.WriteAllText(Folder & Name, "#!/bin/sh" & vbLf & "echo ""$(basename ""$0"") $*"" >> """ & Folder & "started.txt""" & vbLf)
        Process.Start("chmod", "+x """ & Folder & Name & """").WaitForExit()
        Return Folder & Name
    End Function

    ''' <summary>What the test's programs noted, once it holds Expected (or after ten seconds).</summary>
    Protected Function Started(Expected As String) As String
        WaitFor(Function() File.Exists(Folder & "started.txt") AndAlso File.ReadAllText(Folder & "started.txt").Contains(Expected))
        Return If(File.Exists(Folder & "started.txt"), File.ReadAllText(Folder & "started.txt"), "")
    End Function

    ''' <summary>Lets windows and timers run until Condition holds, for at most Seconds.</summary>
    Protected Shared Sub WaitFor(Condition As Func(Of Boolean), Optional Seconds As Double = 10)
        Dim Until = Now.AddSeconds(Seconds)
        Do Until Condition() OrElse Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>The open window of type T, once one shows (Nothing after ten seconds).</summary>
    Protected Shared Function OpenForm(Of T As Form)() As T
        WaitFor(Function() Application.OpenForms.OfType(Of T)().Any())
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function
End Class
