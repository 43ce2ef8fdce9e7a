' Reads one named field from an Outlook item by mapping a field-name string to the property of the
' same or a similar name, and returns its value as Object. The item is passed as Object, so each
' property access is resolved at run time, and one function serves contacts, mail and other item
' kinds alike. Any access that fails, including a property that the given item kind does not have,
' is caught by the error handler and turned into an empty string. An unrecognised name is reported
' through PCRM_Status_Handling_Module and also yields an empty string, so callers never get
' Nothing back.
Imports Act.Shared
Imports Redemption

Partial Module Outlook_Modules

    ''' <summary>
    ''' Both parameters are ByRef, but the body only reads them. Because OutlookItem is typed
    ''' Object, each "OutlookItem.X" below is late-bound and checked only when that branch runs.
    ''' </summary>
    Function Get_Outlook_Standard_Field(ByRef strOutlookField As String, ByRef OutlookItem As Object) As Object


        ' Every run-time error from here on jumps to PROC_ERR, including a missing member on the
        ' late-bound item. For example, asking a mail item for "Email1Address" fails there and
        ' yields "" instead of throwing to the caller.
        On Error GoTo PROC_ERR

        ' Starts as an empty string, so a branch that assigns nothing still returns "" rather than
        ' Nothing.
        Dim return_object As Object = ""
        Dim blnObjectReturned As Boolean = False

        ' Exactly one branch runs per call, and each branch reads at most one property. To support
        ' a new field, add a Case whose string is the key callers will pass.
        Select Case strOutlookField

            Case "Account"
                return_object = OutlookItem.Account

            Case "AlternateRecipientAllowed"
                return_object = OutlookItem.AlternateRecipientAllowed

            Case "Anniversary"
                return_object = OutlookItem.Anniversary

            Case "AssistantName"
                return_object = OutlookItem.AssistantName

            Case "AssistantTelephoneNumber"
                return_object = OutlookItem.AssistantTelephoneNumber

            Case "AutoForwarded"
                return_object = OutlookItem.AutoForwarded

            Case "BillingInformation"
                return_object = OutlookItem.BillingInformation

            Case "Birthday"
                return_object = OutlookItem.Birthday

            Case "BCC"
                return_object = OutlookItem.BCC

            Case "Body"
                return_object = OutlookItem.Body

            Case "BusinessAddress"
                return_object = OutlookItem.BusinessAddress

            Case "BusinessAddressCity"
                return_object = OutlookItem.BusinessAddressCity

            Case "BusinessAddressCountry"
                return_object = OutlookItem.BusinessAddressCountry

            Case "BusinessAddressPostalCode"
                return_object = OutlookItem.BusinessAddressPostalCode

            Case "BusinessAddressPostOfficeBox"
                return_object = OutlookItem.BusinessAddressPostOfficeBox

            Case "BusinessAddressState"
                return_object = OutlookItem.BusinessAddressState

            Case "BusinessAddressStreet"
                return_object = OutlookItem.BusinessAddressStreet

            Case "BusinessFaxNumber"
                return_object = OutlookItem.BusinessFaxNumber

            Case "BusinessHomePage"
                return_object = OutlookItem.BusinessHomePage

            Case "BusinessTelephoneNumber"
                return_object = OutlookItem.BusinessTelephoneNumber

            Case "Business2TelephoneNumber"
                return_object = OutlookItem.Business2TelephoneNumber

            Case "CallbackTelephoneNumber"
                return_object = OutlookItem.CallbackTelephoneNumber

            Case "CarTelephoneNumber"
                return_object = OutlookItem.CarTelephoneNumber

            Case "Categories"
                return_object = OutlookItem.Categories

            Case "CC"
                return_object = OutlookItem.CC

            Case "Children"
                return_object = OutlookItem.Children

            Case "Companies"
                return_object = OutlookItem.Companies

            Case "CompanyMainTelephoneNumber"
                return_object = OutlookItem.CompanyMainTelephoneNumber

            Case "CompanyName"
                return_object = OutlookItem.CompanyName

            Case "ComputerNetworkName"
                return_object = OutlookItem.ComputerNetworkName

            Case "ConversationIndex"
                return_object = OutlookItem.ConversationIndex

            Case "ConversationTopic"
                return_object = OutlookItem.ConversationTopic

            Case "CreationTime"
                return_object = OutlookItem.CreationTime

            Case "CustomerID"
                return_object = OutlookItem.CustomerID

            Case "DeferredDeliveryTime"
                return_object = OutlookItem.DeferredDeliveryTime

            Case "DeleteAfterSubmit"
                return_object = OutlookItem.DeleteAfterSubmit

            Case "Department"
                return_object = OutlookItem.Department

            Case "Email1Address"
                return_object = OutlookItem.Email1Address

            Case "Email1AddressType"
                return_object = OutlookItem.Email1AddressType

            Case "Email2Address"
                return_object = OutlookItem.Email2Address

            Case "Email2AddressType"
                return_object = OutlookItem.Email2AddressType

            Case "Email3Address"
                return_object = OutlookItem.Email3Address

            Case "Email3AddressType"
                return_object = OutlookItem.Email3AddressType

            Case "ExpiryTime"
                return_object = OutlookItem.ExpiryTime

            Case "FileAs"
                return_object = OutlookItem.FileAs

            Case "FirstName"
                return_object = OutlookItem.FirstName

            Case "FlagStatus"
                ' This key is accepted but never reads the item. Exit Select leaves return_object
                ' at its initial "", so callers always get an empty string for it.
                Exit Select

            Case "FlagDueBy"
                return_object = OutlookItem.FlagDueBy

            Case "FlagRequest"
                return_object = OutlookItem.FlagRequest

            Case "FTPSite"
                return_object = OutlookItem.FTPSite

            Case "FullName"
                return_object = OutlookItem.FullName

            Case "Gender"
                return_object = OutlookItem.Gender

            Case "GovernmentIDNumber"
                return_object = OutlookItem.GovernmentIDNumber

            Case "Hobby"
                return_object = OutlookItem.Hobby

            Case "Home2TelephoneNumber"
                return_object = OutlookItem.Home2TelephoneNumber

            Case "HomeAddress"
                return_object = OutlookItem.HomeAddress

            Case "HomeAddressCity"
                return_object = OutlookItem.HomeAddressCity

            Case "HomeAddressCountry"
                return_object = OutlookItem.HomeAddressCountry

            Case "HomeAddressPostalCode"
                return_object = OutlookItem.HomeAddressPostalCode

            Case "HomeAddressPostOfficeBox"
                return_object = OutlookItem.HomeAddressPostOfficeBox

            Case "HomeAddressState"
                return_object = OutlookItem.HomeAddressState

            Case "HomeAddressStreet"
                return_object = OutlookItem.HomeAddressStreet

            Case "HomeFaxNumber"
                return_object = OutlookItem.HomeFaxNumber

            Case "HomeTelephoneNumber"
                return_object = OutlookItem.HomeTelephoneNumber

            Case "HTMLBody"
                return_object = OutlookItem.HTMLBody

            Case "Initials"
                return_object = OutlookItem.Initials

            Case "InternetFreeBusyAddress"
                return_object = OutlookItem.InternetFreeBusyAddress

            Case "ISDNNumber"
                return_object = OutlookItem.ISDNNumber

            Case "IMAddress"
                return_object = OutlookItem.IMAddress

            Case "Importance"
                return_object = OutlookItem.Importance

            Case "JobTitle"
                return_object = OutlookItem.JobTitle

            Case "Journal"
                return_object = OutlookItem.Journal

            Case "Language"
                return_object = OutlookItem.Language

            Case "LastName"
                return_object = OutlookItem.LastName

            Case "LastModificationDate"
                ' The key callers pass is "LastModificationDate", but the value comes from the
                ' LastModificationTime property. Renaming the key would break callers that use the
                ' current string.
                return_object = OutlookItem.LastModificationTime

            Case "MailingAddress"
                return_object = OutlookItem.MailingAddress

            Case "MailingAddressCity"
                return_object = OutlookItem.MailingAddressCity

            Case "MailingAddressCountry"
                return_object = OutlookItem.MailingAddressCountry

            Case "MailingAddressPostalCode"
                return_object = OutlookItem.MailingAddressPostalCode

            Case "MailingAddressPostOfficeBox"
                return_object = OutlookItem.MailingAddressPostOfficeBox

            Case "MailingAddressState"
                return_object = OutlookItem.MailingAddressState

            Case "MailingAddressStreet"
                return_object = OutlookItem.MailingAddressStreet

            Case "ManagerName"
                return_object = OutlookItem.ManagerName

            Case "MessageClass"
                return_object = OutlookItem.MessageClass

            Case "MiddleName"
                return_object = OutlookItem.MiddleName

            Case "Mileage"
                return_object = OutlookItem.Mileage

            Case "MobileTelephoneNumber"
                return_object = OutlookItem.MobileTelephoneNumber

            Case "NetMeetingAlias"
                return_object = OutlookItem.NetMeetingAlias

            Case "NetMeetingServer"
                return_object = OutlookItem.NetMeetingServer

            Case "NickName"
                return_object = OutlookItem.NickName

            Case "NoAging"
                return_object = OutlookItem.NoAging

            Case "OfficeLocation"
                return_object = OutlookItem.OfficeLocation

            Case "OrganizationalIDNumber"
                return_object = OutlookItem.OrganizationalIDNumber

            Case "OtherAddress"
                return_object = OutlookItem.OtherAddress

            Case "OtherAddressCity"
                return_object = OutlookItem.OtherAddressCity

            Case "OtherAddressCountry"
                return_object = OutlookItem.OtherAddressCountry

            Case "OtherAddressPostalCode"
                return_object = OutlookItem.OtherAddressPostalCode

            Case "OtherAddressPostOfficeBox"
                return_object = OutlookItem.OtherAddressPostOfficeBox

            Case "OtherAddressState"
                return_object = OutlookItem.OtherAddressState

            Case "OtherAddressStreet"
                return_object = OutlookItem.OtherAddressStreet

            Case "OtherFaxNumber"
                return_object = OutlookItem.OtherFaxNumber

            Case "OtherTelephoneNumber"
                return_object = OutlookItem.OtherTelephoneNumber

            Case "PagerNumber"
                return_object = OutlookItem.PagerNumber

            Case "PersonalHomePage"
                return_object = OutlookItem.PersonalHomePage

            Case "PrimaryTelephoneNumber"
                return_object = OutlookItem.PrimaryTelephoneNumber

            Case "Profession"
                return_object = OutlookItem.Profession

            Case "RadioTelephoneNumber"
                return_object = OutlookItem.RadioTelephoneNumber

            Case "ReadReceptionRequested"
                ' The key callers must pass is "ReadReceptionRequested" as written, while the
                ' property read is ReadReceiptRequested. Matching the key by the property name
                ' would fall into Case Else.
                return_object = OutlookItem.ReadReceiptRequested

            Case "ReceivedByName"
                return_object = OutlookItem.ReceivedByName

            Case "ReceivedOnBehalfOfName"
                return_object = OutlookItem.ReceivedOnBehalfOfName

            Case "ReceivedTime"
                return_object = OutlookItem.ReceivedTime

            Case "ReferredBy"
                return_object = OutlookItem.ReferredBy

            Case "ReminderOverideDefault"
                ' The accepted key is spelled "ReminderOverideDefault". The property read is
                ' ReminderOverrideDefault, so callers must use the key's spelling.
                return_object = OutlookItem.ReminderOverrideDefault

            Case "ReminderPlaySound"
                return_object = OutlookItem.ReminderPlaySound

            Case "ReminderTime"
                return_object = OutlookItem.ReminderTime

            Case "SenderName"
                return_object = OutlookItem.SenderName

            Case "Sent"
                return_object = OutlookItem.Sent

            Case "SenderEmailAddress"
                ' Unlike the other branches, this one does not read a property of the item. It
                ' passes the whole item to Get_SMTP_Email_From_Address_From_Email and returns
                ' whatever that gives. An error raised inside that call is still caught here,
                ' because the handler set above is active.
                return_object = Get_SMTP_Email_From_Address_From_Email(OutlookItem)

            Case "Sensitivity"
                return_object = OutlookItem.Sensitivity

            Case "SentOn"
                return_object = OutlookItem.SentOn

            Case "SentOnBehalfOfName"
                return_object = OutlookItem.SentOnBehalfOfName

            Case "Spouse"
                return_object = OutlookItem.Spouse

            Case "Subject"
                return_object = OutlookItem.Subject

            Case "Suffix"
                return_object = OutlookItem.Suffix

            Case "TelexNumber"
                return_object = OutlookItem.TelexNumber

            Case "Title"
                return_object = OutlookItem.Title

            Case "To"
                return_object = OutlookItem.To

            Case "TTYTDDTelephoneNumber"
                return_object = OutlookItem.TTYTDDTelephoneNumber

            Case "User1"
                return_object = OutlookItem.User1

            Case "User2"
                return_object = OutlookItem.User2

            Case "User3"
                return_object = OutlookItem.User3

            Case "User4"
                return_object = OutlookItem.User4

            Case "WebPage"
                return_object = OutlookItem.WebPage

            Case Else
                ' Reached for any name not listed above. The name is sent to
                ' PCRM_Status_Handling_Module with a fixed prefix, and the next line returns
                ' directly, skipping the Nothing check at PROC_EXIT.
                Call PCRM_Status_Handling_Module("Cannot find Outlook field: " & strOutlookField)
                Return ""
        End Select

' Control reaches this label in two ways: by falling out of the Select after a matched branch, or
' by the Resume in the error handler.
PROC_EXIT:
        ' A property that yields Nothing is normalised to "". This keeps the promise that the
        ' function never returns Nothing, whichever path reached this label.
        If return_object Is Nothing Then
            Return ""
        End If

        ' The raw property value is returned without conversion, so the type depends on the field.
        ' For example, "Birthday" gives a Date, "Sent" gives a Boolean, and "Subject" gives a
        ' String. Callers must convert as needed.
        Return return_object

' This code runs only by the jump from On Error, because the Return above ends every normal path
' first. Whatever a branch assigned before it failed is discarded.
PROC_ERR:
        return_object = ""
        ' Resume clears the pending error and continues at PROC_EXIT. There the Nothing check
        ' passes the "" set above straight through, so a failed read looks the same to the caller
        ' as an empty field.
        Resume PROC_EXIT
    End Function

End Module
