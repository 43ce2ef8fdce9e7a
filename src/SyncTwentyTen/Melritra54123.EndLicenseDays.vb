Partial Public Class Melritra54123

    ''' <summary>
    ''' This is recomputed on every read. No value is cached in this property.
    ''' </summary>
    Public ReadOnly Property varEndLicenseDays() As Integer
        Get
            ' Simple function to return the end-license-dated dates...
            varEndLicenseDays = Licensed_Days_Until_Expiration()
        End Get
    End Property


End Class
