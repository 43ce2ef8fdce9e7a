' Stand-in for the Outlook host program (Outlook.Application); not the real product. There is no
' Outlook window: the application object only hands its MAPI session (the profile of the local
' store of Redemption.vb) to Redemption sessions.

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlSensitivity
        olNormal = 0
        olPersonal = 1
        olPrivate = 2
        olConfidential = 3
    End Enum

    <ComVisible(True), ProgId("Outlook.Application")>
    Public Class Application
        Public ReadOnly Property Session As New [NameSpace]

        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            Return Session
        End Function
    End Class

    Public Class [NameSpace]
        ''' <summary>The profile that this Outlook has open.</summary>
        Public ReadOnly Property MAPIOBJECT As Object = "Outlook"
    End Class

End Namespace
