''' <summary>
''' Shows a web page (registration, purchase) that the caller navigates WebBrowser1 to.
''' </summary>
Friend Class frmHelpBrowser
    Inherits System.Windows.Forms.Form

End Class
