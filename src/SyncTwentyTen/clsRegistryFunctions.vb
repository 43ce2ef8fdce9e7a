Option Strict On
Option Explicit On

Imports Microsoft.Win32

''' <summary>
''' Has no members, so its instances carry no state or behaviour.
''' </summary>
Public Class clsRegistryFunctions

End Class
