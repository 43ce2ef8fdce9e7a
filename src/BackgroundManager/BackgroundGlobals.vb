Module BackgroundGlobals

    ''' <summary>
    ''' The tray form, set as it is created, so that the settings window reschedules through it.
    ''' </summary>
    Public frmMainInterface As frmBackgroundManager

End Module
