' Deletes every activity that shares a master activity ID typed by the user, first un-clearing any
' that are cleared. On load the form fills its fields from application registry slots 400 to 405.
' When slot 405 is false, slot 400 is split as a coded string whose items 1 to 4 give ID, type,
' date and regarding. Otherwise slot 400 is used whole as the ID. The delete button gets the
' matching activities from Get_ActivityList_By_MasterActivityID and handles them in two passes,
' reporting the last step reached if an error occurs.
Imports Act.Framework
Imports Act.Framework.Activities
Imports Act.Framework.ActivityAccessors
Partial Public Class frmActivityDeleteById
    Private Sub frmActivityDeleteById_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim CodedString As String
        ' The value of slot 405 decides how slot 400 is read, and it is also the value shown in
        ' chkRogueRecurr.
        If CBool(Get_Application_Registry_Data(405)) = False Then
            CodedString = Get_Application_Registry_Data(400)
            txtActivityID.Text = CStr(Get_Item_From_Coded_String(CodedString, 1))
            ' A type item that is not numeric falls back to index 0, the first entry in the list.
            If IsNumeric(Get_Item_From_Coded_String(CodedString, 2)) Then
                ComboActivityType.SelectedIndex = CInt(Get_Item_From_Coded_String(CodedString, 2))
            Else
                ComboActivityType.SelectedIndex = 0
            End If
            txtActivityDate.Text = CStr(Get_Item_From_Coded_String(CodedString, 3))
            txtActivityRegarding.Text = CStr(Get_Item_From_Coded_String(CodedString, 4))

            chkEnableActivityDebugging.Checked = _
            CBool(Get_Application_Registry_Data(401))

            txtStartTime.Text = CStr(Get_Application_Registry_Data(402))
            txtEndTime.Text = CStr(Get_Application_Registry_Data(403))
            txtOccurTime.Text = CStr(Get_Application_Registry_Data(404))

            ' This branch runs only when slot 405 is false, so the box always ends up unchecked
            ' here.
            chkRogueRecurr.Checked = _
            CBool(Get_Application_Registry_Data(405))
        Else
            ' In this branch the whole of slot 400 is the ID, and the debugging checkbox and the
            ' type, date and regarding fields are left unset.
            txtActivityID.Text = CStr(Get_Application_Registry_Data(400))

            txtStartTime.Text = CStr(Get_Application_Registry_Data(402))
            txtEndTime.Text = CStr(Get_Application_Registry_Data(403))
            txtOccurTime.Text = CStr(Get_Application_Registry_Data(404))

            chkRogueRecurr.Checked = True
        End If
    End Sub

    Private Sub chkEnableActivityDebugging_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableActivityDebugging.CheckedChanged
        ' Each toggle is saved at once, and a change made by the load handler can also reach here
        ' and write the value back to slot 401.
        Set_Registry_Data(401, chkEnableActivityDebugging.Checked)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        On Error GoTo DIDbE_Err
        ' The step label is updated before each action, so the error message names the last step
        ' reached; for example, a failure inside UnClearActivity reports "ADEL 6".
        Dim strLogPrefix As String = "ADEL 1"

        Dim objActList As Act.Framework.Activities.ActivityList
        ' Text that is not a GUID makes this raise an error, reported as "ADEL 1" with its
        ' original description.
        objActList = Get_ActivityList_By_MasterActivityID(txtActivityID.Text)

        strLogPrefix = "ADEL 2"

        'Get an object which represents the owner of these activities (here we just get the current user)
        Dim objUserAsOwner As Act.Framework.CalendarDelegates.CalendarDelegateGrantor
        ' The current user is the grantor for both the un-clear and the delete calls.
        objUserAsOwner = ACTFM.CalendarDelegates.UserAsDelegationGrantor()

        strLogPrefix = "ADEL 3"
        ' An empty result skips both passes, and nothing is changed.
        If objActList.Count > 0 Then
            strLogPrefix = "ADEL 4"
            'Un-clear any cleared activity before deleting
            For lngActivityIndex As Integer = objActList.Count - 1 To 0 Step -1
                strLogPrefix = "ADEL 5"
                If objActList.Item(lngActivityIndex).IsCleared Then
                    strLogPrefix = "ADEL 6"
                    ACTFM.Activities.UnClearActivity(objActList.Item(lngActivityIndex), objUserAsOwner)
                End If
            Next

            ' Deletion is a separate second pass, so every cleared item has been un-cleared before
            ' any item is deleted.
            strLogPrefix = "ADEL 7"
            For lngActivityIndex As Integer = objActList.Count - 1 To 0 Step -1
                strLogPrefix = "ADEL 8"
                ACTFM.Activities.DeleteActivity(objActList.Item(lngActivityIndex), objUserAsOwner, True)
            Next

            strLogPrefix = "ADEL 9"
        End If
        strLogPrefix = "ADEL 10"
FNExit:
        Exit Sub
DIDbE_Err:
        MsgBox("Error at " & strLogPrefix & _
               "on Delete Activity By ID: Error: " & Err.Description)
        ' Resume FNExit clears the error and leaves the Sub, so the failure ends with the message
        ' box and is not passed to the caller.
        Resume FNExit
    End Sub
    ''' <summary>
    ''' ACTFW ActivityList - Get selected activities by Master Activity ID
    ''' </summary>
    ''' <param name="strMasterActivityID">Master Activity ID</param>
    Private Function Get_ActivityList_By_MasterActivityID(strMasterActivityID As String) As Act.Framework.Activities.ActivityList
        ' Any failure, including a bad GUID at the constructor, is raised again to the caller.
        On Error GoTo DAct_Err

        Dim objOwner As Act.Framework.ActivityAccessors.ActivityAccessor
        objOwner = ACTFM.CalendarDelegates.UserAsDelegationGrantor()

        Get_ActivityList_By_MasterActivityID = Nothing

        ' New Guid(0) {} makes a one-element array, because 0 is the upper bound.
        Dim guidMasterActivityID As Guid() = New Guid(0) {}
        Dim guidMasterActivityLimitation As Guid() = New Guid(0) {}
        Dim guidMasterActivityID_Collision As Guid
        Dim MasterActivityIdColl As ArrayList

        guidMasterActivityID_Collision = New Guid(strMasterActivityID)
        MasterActivityIdColl = New ArrayList
        guidMasterActivityID(0) = guidMasterActivityID_Collision

        ' This filter matches activities whose MasterActivityID is in the one-element array, that
        ' is, equal to the entered GUID.
        Dim objMasterActivityIDFilterCriteria As _
        Act.Framework.Activities.ActivityInFilterCriteria = _
        New Act.Framework.Activities.ActivityInFilterCriteria(New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.MasterActivityID), guidMasterActivityID)

        MasterActivityIdColl.Add(objMasterActivityIDFilterCriteria)

        ' The array is sized from the collection count, which is 1 here, and filled by CopyTo to
        ' give the typed criteria array that the query takes.
        Dim afcFilteringCriteria(MasterActivityIdColl.Count - 1) As Act.Framework.Activities.IActivityFilterCriteria
        MasterActivityIdColl.CopyTo(afcFilteringCriteria)

        ' Only activities within the d_ACT_BeginDate to d_ACT_EndDate range are returned, so
        ' matching activities outside it are never deleted by the button.
        Return ACTFM.Activities.GetTaskListItems(Nothing, afcFilteringCriteria, d_ACT_BeginDate, d_ACT_EndDate, Act.Framework.Activities.FirstInstanceRestriction.LastInstance, False)

FNExit:
        Exit Function
DAct_Err:
        Get_ActivityList_By_MasterActivityID = Nothing
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume FNExit
    End Function

End Class
