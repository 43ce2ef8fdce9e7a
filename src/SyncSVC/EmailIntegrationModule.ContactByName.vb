' Finds an ACT contact from a full-name string by splitting it into uppercased first and last
' names. With only one usable word, it first looks for a contact with that first name and no last
' name, then for one with that last name and no first name. With both names, it looks up by last
' name and returns the first contact whose first name matches regardless of case. An empty name,
' no match or any error gives Nothing.
Imports Act.Framework.Base
Imports Act.Framework.Databases
Imports Act.Framework.Contacts
Imports Act.Framework.Lookups
Imports Microsoft.Win32


Partial Module EmailIntegrationModule

    Function Retrieve_Act_Contact_By_First_And_Lastname(ByVal strFullName As String) As Act.Framework.Contacts.Contact
        Dim oContactList As ContactList = Nothing
        Dim oCLookup As ContactLookup
        Dim oCriteria() As Act.Framework.Lookups.Criteria
        Dim strCompanyName() As String = Nothing
        Dim strFirstname As String = ""
        Dim strLastname As String = ""
        Dim lngIndex As Integer = 0
        Dim bolResult As Boolean = False

        On Error GoTo GotError
        Retrieve_Act_Contact_By_First_And_Lastname = Nothing

        If Len(strFullName) = 0 Then Return Nothing
        strFirstname = UCase(Get_Firstname(strFullName))
        strLastname = UCase(Get_Lastname(strFullName))
        ' When both parts come out equal, the name is treated as a single word held only in
        ' strFirstname.
        If strFirstname = strLastname Then
            strLastname = ""
        End If
        If Len(strLastname) = 0 Then
            oCriteria = Create_ACT_Lookup_Criteria_For_FirstName(strFirstname)
            oCLookup = ACTFM.Lookups.LookupContactsReplace(oCriteria, True, True)
            oContactList = oCLookup.GetContacts()

            With oContactList
                For lngIndex = 0 To oContactList.Count - 1
                    ' Only contacts with an empty last name qualify, so "ANNA" does not match a
                    ' contact named Anna Smith.
                    If Len(oContactList.Item(lngIndex).LastName) = 0 Then
                        Return oContactList.Item(lngIndex)
                    End If
                Next
            End With

            ' The same single word is then tried as a last name, accepting only contacts with an
            ' empty first name.
            oCriteria = Create_ACT_Lookup_Criteria_For_Lastname(strFirstname)
            oCLookup = ACTFM.Lookups.LookupContactsReplace(oCriteria, True, True)
            oContactList = oCLookup.GetContacts()

            With oContactList
                For lngIndex = 0 To oContactList.Count - 1
                    If Len(oContactList.Item(lngIndex).FirstName) = 0 Then
                        Return oContactList.Item(lngIndex)
                    End If
                Next
            End With
        Else
            oCriteria = Create_ACT_Lookup_Criteria_For_Lastname(strLastname)
            oCLookup = ACTFM.Lookups.LookupContactsReplace(oCriteria, True, True)
            oContactList = oCLookup.GetContacts()

            With oContactList
                For lngIndex = 0 To oContactList.Count - 1
                    If Len(oContactList.Item(lngIndex).FirstName) > 0 Then
                        ' strFirstname is already uppercased, so this compare ignores case; the
                        ' first match in lookup order wins.
                        If UCase(oContactList.Item(lngIndex).FirstName) = strFirstname Then
                            Return oContactList.Item(lngIndex)
                        End If
                    End If
                Next
            End With
        End If
GetOut:
        Exit Function
' Any lookup failure is swallowed and reported as no contact found.
GotError:
        Retrieve_Act_Contact_By_First_And_Lastname = Nothing
        Resume GetOut
    End Function

End Module
