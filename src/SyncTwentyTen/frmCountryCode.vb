''' <summary>
''' Lets the user pick an international dialling code from a fixed list of country names and hands
''' the choice back to the main interface form. The load handler fills the list view, shows the form
''' and highlights the "UNITED STATES" row as the default. As the user clicks rows, the selection
''' handler copies the row's name and code into the two text boxes and moves a manual blue-on-white
''' highlight, tracked in one shared field. Confirming with Button2 saves the code under registry
''' slot 63 and pushes it to the main form, while Button1 closes without saving.
''' </summary>
Public Class frmCountryCode

    ''' <summary>
    ''' The row currently painted white on blue, so the next selection can repaint it black on
    ''' white; it is Nothing until the load handler finds its default row or the user selects one.
    ''' </summary>
    Private MyCurrentItem As ListViewItem

    ''' <summary>
    ''' The code parameter is typed String but every caller passes an integer literal, which Visual
    ''' Basic converts implicitly, so 93 is stored as the text "93" in the second column. The
    ''' handlers later read that column as text.
    ''' </summary>
    Private Sub Add_Country_Code_To_List(ByVal strCountryName As String, ByVal iCountryNumber As String, ByVal ItemNumber As Integer)

        Dim itmX As ListViewItem
        ' Items.Add with a string creates the row and returns it, so the name becomes column 0 and
        ' the sub-item added next becomes column 1, the column the handlers read through
        ' SubItems(1).
        itmX = ListCountryCodes.Items.Add(strCountryName)
        itmX.SubItems.Add(iCountryNumber)
        ' The Tag holds the running position number passed in (1 to 201 in the load handler);
        ' nothing in this form reads it back.
        itmX.Tag = ItemNumber

    End Sub

    Private Sub frmCountryCode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Clearing first keeps the list from doubling if the load event runs again on the same
        ' form instance.
        ListCountryCodes.Items.Clear()

        ' Rows go in one per call in the order shown, and several names share a code (1 for
        ' CANADA, PUERTO RICO and UNITED STATES, 7 for ARMENIA, KAZAKHSTAN and RUSSIAN FEDERATION,
        ' 44 for GREAT BRITAIN and UNITED KINGDOM). So a code alone does not identify a row, and
        ' the default row is later found by its name text.
        Add_Country_Code_To_List("AFGHANISTAN", 93, 1)
        Add_Country_Code_To_List("ALBANIA", 355, 2)
        Add_Country_Code_To_List("ALGERIA", 213, 3)
        Add_Country_Code_To_List("ANDORRA", 376, 4)
        Add_Country_Code_To_List("ANGOLA", 244, 5)
        Add_Country_Code_To_List("ARGENTINA", 54, 6)
        Add_Country_Code_To_List("ARMENIA", 7, 7)
        Add_Country_Code_To_List("ARUBA", 297, 8)
        Add_Country_Code_To_List("ASCENSION ISLAND", 247, 9)
        Add_Country_Code_To_List("AUSTRALIA", 61, 10)
        Add_Country_Code_To_List("AUSTRIA", 43, 11)
        Add_Country_Code_To_List("AZERBAIJAN", 994, 12)
        Add_Country_Code_To_List("BAHRAIN", 973, 13)
        Add_Country_Code_To_List("BANGLADESH", 880, 14)
        Add_Country_Code_To_List("BELARUS", 375, 15)
        Add_Country_Code_To_List("BELGIUM", 32, 16)
        Add_Country_Code_To_List("BELIZE", 501, 17)
        Add_Country_Code_To_List("BENIN", 229, 18)
        Add_Country_Code_To_List("BOLIVIA", 591, 19)
        Add_Country_Code_To_List("BOSNIA AND HERZEGOVINA", 387, 20)
        Add_Country_Code_To_List("BOTSWANA", 267, 21)
        Add_Country_Code_To_List("BRAZIL", 55, 22)
        Add_Country_Code_To_List("BRUNEI DARUSSALAM", 673, 23)
        Add_Country_Code_To_List("BULGARIA", 359, 24)
        Add_Country_Code_To_List("BURKINA FASO", 226, 25)
        Add_Country_Code_To_List("BURUNDI", 257, 26)
        Add_Country_Code_To_List("CAMBODIA", 855, 27)
        Add_Country_Code_To_List("CAMEROON", 237, 28)
        Add_Country_Code_To_List("CANADA", 1, 29)
        Add_Country_Code_To_List("CAPE VERDE", 238, 30)
        Add_Country_Code_To_List("CENTRAL AFRICAN REPUBLIC", 236, 31)
        Add_Country_Code_To_List("CHAD", 235, 32)
        Add_Country_Code_To_List("CHILE", 56, 33)
        Add_Country_Code_To_List("CHINA", 86, 34)
        Add_Country_Code_To_List("COLOMBIA", 57, 35)
        Add_Country_Code_To_List("COMOROS", 269, 36)
        Add_Country_Code_To_List("CONGO", 242, 37)
        Add_Country_Code_To_List("COOK ISLANDS", 682, 38)
        Add_Country_Code_To_List("COSTA RICA", 506, 39)
        Add_Country_Code_To_List("CÔTE D'IVOIRE", 225, 40)
        Add_Country_Code_To_List("CROATIA", 385, 41)
        Add_Country_Code_To_List("CUBA", 53, 42)
        Add_Country_Code_To_List("CYPRUS", 357, 43)
        Add_Country_Code_To_List("CZECH REPUBLIC", 420, 44)
        Add_Country_Code_To_List("DENMARK", 45, 45)
        Add_Country_Code_To_List("DJIBOUTI", 253, 46)
        Add_Country_Code_To_List("ECUADOR", 593, 47)
        Add_Country_Code_To_List("EGYPT", 20, 48)
        Add_Country_Code_To_List("EL SALVADOR", 503, 49)
        Add_Country_Code_To_List("EQUATORIAL GUINEA", 240, 50)
        Add_Country_Code_To_List("ERITREA", 291, 51)
        Add_Country_Code_To_List("ESTONIA", 372, 52)
        Add_Country_Code_To_List("ETHIOPIA", 251, 53)
        Add_Country_Code_To_List("FAEROE ISLANDS", 298, 54)
        Add_Country_Code_To_List("FALKLAND ISLANDS", 500, 55)
        Add_Country_Code_To_List("FIJI", 679, 56)
        Add_Country_Code_To_List("FINLAND", 358, 57)
        Add_Country_Code_To_List("FRANCE", 33, 58)
        Add_Country_Code_To_List("GABON", 241, 59)
        Add_Country_Code_To_List("GAMBIA", 220, 60)
        Add_Country_Code_To_List("GERMANY", 49, 61)
        Add_Country_Code_To_List("GHANA", 233, 62)
        Add_Country_Code_To_List("GIBRALTAR", 350, 63)
        Add_Country_Code_To_List("GREAT BRITAIN", 44, 64)
        Add_Country_Code_To_List("GREECE", 30, 65)
        Add_Country_Code_To_List("GREENLAND", 299, 66)
        Add_Country_Code_To_List("GUADELOUPE", 590, 67)
        Add_Country_Code_To_List("GUATEMALA", 502, 68)
        Add_Country_Code_To_List("GUINEA", 224, 69)
        Add_Country_Code_To_List("GUINEA-BISSAU", 245, 70)
        Add_Country_Code_To_List("GUYANA", 592, 71)
        Add_Country_Code_To_List("HAITI", 509, 72)
        Add_Country_Code_To_List("HONDURAS", 504, 73)
        Add_Country_Code_To_List("HONG KONG ", 852, 74)
        Add_Country_Code_To_List("HUNGARY", 36, 75)
        Add_Country_Code_To_List("ICELAND", 354, 76)
        Add_Country_Code_To_List("INDIA", 91, 77)
        Add_Country_Code_To_List("INDONESIA", 62, 78)
        Add_Country_Code_To_List("IRAN", 98, 79)
        Add_Country_Code_To_List("IRAQ", 964, 80)
        Add_Country_Code_To_List("IRELAND", 353, 81)
        Add_Country_Code_To_List("ISRAEL", 972, 82)
        Add_Country_Code_To_List("ITALY", 39, 83)
        Add_Country_Code_To_List("JAPAN", 81, 84)
        Add_Country_Code_To_List("JORDAN", 962, 85)
        Add_Country_Code_To_List("KAZAKHSTAN", 7, 86)
        Add_Country_Code_To_List("KENYA", 254, 87)
        Add_Country_Code_To_List("KIRIBATI", 686, 88)
        Add_Country_Code_To_List("KOREA [North]", 850, 89)
        Add_Country_Code_To_List("KOREA [South] ", 82, 90)
        Add_Country_Code_To_List("KUWAIT", 965, 91)
        Add_Country_Code_To_List("KYRGYZSTAN", 996, 92)
        Add_Country_Code_To_List("LATVIA", 371, 93)
        Add_Country_Code_To_List("LEBANON", 961, 94)
        Add_Country_Code_To_List("LESOTHO", 266, 95)
        Add_Country_Code_To_List("LIBERIA", 231, 96)
        Add_Country_Code_To_List("LIBYA", 218, 97)
        Add_Country_Code_To_List("LIECHTENSTEIN", 423, 98)
        Add_Country_Code_To_List("LITHUANIA", 370, 99)
        Add_Country_Code_To_List("LUXEMBOURG", 352, 100)
        Add_Country_Code_To_List("MACAO", 853, 101)
        Add_Country_Code_To_List("MACEDONIA", 389, 102)
        Add_Country_Code_To_List("MADAGASCAR", 261, 103)
        Add_Country_Code_To_List("MALAWI", 265, 104)
        Add_Country_Code_To_List("MALAYSIA", 60, 105)
        Add_Country_Code_To_List("MALDIVES", 960, 106)
        Add_Country_Code_To_List("MALI", 223, 107)
        Add_Country_Code_To_List("MALTA", 356, 108)
        Add_Country_Code_To_List("MARSHALL ISLANDS", 692, 109)
        Add_Country_Code_To_List("MARTINIQUE", 596, 110)
        Add_Country_Code_To_List("MAURITANIA", 222, 111)
        Add_Country_Code_To_List("MAURITIUS", 230, 112)
        Add_Country_Code_To_List("MAYOTTE", 269, 113)
        Add_Country_Code_To_List("MEXICO", 52, 114)
        Add_Country_Code_To_List("MICRONESIA", 691, 115)
        Add_Country_Code_To_List("MOLDOVA", 373, 116)
        Add_Country_Code_To_List("MONACO", 377, 117)
        Add_Country_Code_To_List("MONGOLIA", 976, 118)
        Add_Country_Code_To_List("MONTENEGRO", 382, 119)
        Add_Country_Code_To_List("MOROCCO", 212, 120)
        Add_Country_Code_To_List("MOZAMBIQUE", 258, 121)
        Add_Country_Code_To_List("MYANMAR", 95, 122)
        Add_Country_Code_To_List("NAMIBIA", 264, 123)
        Add_Country_Code_To_List("NAURU", 674, 124)
        Add_Country_Code_To_List("NEPAL", 977, 125)
        Add_Country_Code_To_List("NETHERLANDS", 31, 126)
        Add_Country_Code_To_List("NETHERLANDS ANTILLES", 599, 127)
        Add_Country_Code_To_List("NEW CALEDONIA", 687, 128)
        Add_Country_Code_To_List("NEW ZEALAND", 64, 129)
        Add_Country_Code_To_List("NICARAGUA", 505, 130)
        Add_Country_Code_To_List("NIGER", 227, 131)
        Add_Country_Code_To_List("NIGERIA", 234, 132)
        Add_Country_Code_To_List("NIUE", 683, 133)
        Add_Country_Code_To_List("NORWAY", 47, 134)
        Add_Country_Code_To_List("OMAN", 968, 135)
        Add_Country_Code_To_List("PAKISTAN", 92, 136)
        Add_Country_Code_To_List("PALAU", 680, 137)
        Add_Country_Code_To_List("PALESTINIAN TERRITORIES", 970, 138)
        Add_Country_Code_To_List("PANAMA", 507, 139)
        Add_Country_Code_To_List("PAPUA NEW GUINEA", 675, 140)
        Add_Country_Code_To_List("PARAGUAY", 595, 141)
        Add_Country_Code_To_List("PERU", 51, 142)
        Add_Country_Code_To_List("PHILIPPINES", 63, 143)
        Add_Country_Code_To_List("POLAND", 48, 144)
        Add_Country_Code_To_List("PORTUGAL", 351, 145)
        Add_Country_Code_To_List("PUERTO RICO", 1, 146)
        Add_Country_Code_To_List("QATAR", 974, 147)
        Add_Country_Code_To_List("RÉUNION", 262, 148)
        Add_Country_Code_To_List("ROMANIA", 40, 149)
        Add_Country_Code_To_List("RUSSIAN FEDERATION", 7, 150)
        Add_Country_Code_To_List("RWANDA", 250, 151)
        Add_Country_Code_To_List("SAINT HELENA", 290, 152)
        Add_Country_Code_To_List("SAINT PIERRE AND MIQUELON", 508, 153)
        Add_Country_Code_To_List("SAMOA", 685, 154)
        Add_Country_Code_To_List("SAN MARINO", 378, 155)
        Add_Country_Code_To_List("SAO TOME AND PRINCIPE", 239, 156)
        Add_Country_Code_To_List("SAUDI ARABIA", 966, 157)
        Add_Country_Code_To_List("SENEGAL", 221, 158)
        Add_Country_Code_To_List("SERBIA", 381, 159)
        Add_Country_Code_To_List("SEYCHELLES", 248, 160)
        Add_Country_Code_To_List("SIERRA LEONE", 232, 161)
        Add_Country_Code_To_List("SINGAPORE", 65, 162)
        Add_Country_Code_To_List("SLOVAKIA (Slovak Republic,)", 421, 163)
        Add_Country_Code_To_List("SLOVENIA", 386, 164)
        Add_Country_Code_To_List("SOLOMON ISLANDS", 677, 165)
        Add_Country_Code_To_List("SOMALIA", 252, 166)
        Add_Country_Code_To_List("SOUTH AFRICA", 27, 167)
        Add_Country_Code_To_List("SPAIN", 34, 168)
        Add_Country_Code_To_List("SRI LANKA", 94, 169)
        Add_Country_Code_To_List("SUDAN", 249, 170)
        Add_Country_Code_To_List("SURINAME", 597, 171)
        Add_Country_Code_To_List("SWAZILAND", 268, 172)
        Add_Country_Code_To_List("SWEDEN", 46, 173)
        Add_Country_Code_To_List("SWITZERLAND", 41, 174)
        Add_Country_Code_To_List("SYRIAN ARAB REPUBLIC", 963, 175)
        Add_Country_Code_To_List("TAIWAN", 886, 176)
        Add_Country_Code_To_List("TAJIKISTAN", 992, 177)
        Add_Country_Code_To_List("TANZANIA", 255, 178)
        Add_Country_Code_To_List("THAILAND", 66, 179)
        Add_Country_Code_To_List("TIMOR-LESTE", 670, 180)
        Add_Country_Code_To_List("TOGO", 228, 181)
        Add_Country_Code_To_List("TOKELAU", 690, 182)
        Add_Country_Code_To_List("TONGA", 676, 183)
        Add_Country_Code_To_List("TUNISIA", 216, 184)
        Add_Country_Code_To_List("TURKEY", 90, 185)
        Add_Country_Code_To_List("TURKMENISTAN", 993, 186)
        Add_Country_Code_To_List("TUVALU", 688, 187)
        Add_Country_Code_To_List("UGANDA", 256, 188)
        Add_Country_Code_To_List("UKRAINE", 380, 189)
        Add_Country_Code_To_List("UNITED ARAB EMIRATES", 971, 190)
        Add_Country_Code_To_List("UNITED KINGDOM", 44, 191)
        Add_Country_Code_To_List("UNITED STATES", 1, 192)
        Add_Country_Code_To_List("URUGUAY", 598, 193)
        Add_Country_Code_To_List("UZBEKISTAN", 998, 194)
        Add_Country_Code_To_List("VANUATU", 678, 195)
        Add_Country_Code_To_List("VATICAN CITY", 379, 196)
        Add_Country_Code_To_List("VENEZUELA", 58, 197)
        Add_Country_Code_To_List("VIET NAM", 84, 198)
        Add_Country_Code_To_List("WALLIS AND FUTUNA", 681, 199)
        Add_Country_Code_To_List("ZAMBIA", 260, 200)
        Add_Country_Code_To_List("ZIMBABWE", 263, 201)

        Dim iCount As Integer

        ' A value from registry slot 63 is used only when IsNumeric accepts it; an empty or
        ' non-numeric entry falls back to 1. The slot is read twice, once for the test and once
        ' for the assignment.
        Dim iCountryCodeStored As Integer
        If IsNumeric(Get_Application_Registry_Data(63)) Then
            iCountryCodeStored = Get_Application_Registry_Data(63)
        Else
            iCountryCodeStored = 1
        End If

        ' Showing the form and pumping messages before the search lets the list be laid out and
        ' painted, so EnsureVisible below can scroll to the default row.
        Me.Show()

        Application.DoEvents()

        ' Walks the rows from index 0 and stops at the first one whose text is exactly "UNITED
        ' STATES". Because the name is matched, not the code, the two other rows with code 1 are
        ' passed over.
        For iCount = 0 To ListCountryCodes.Items.Count
            If ListCountryCodes.Items(iCount).Text = "UNITED STATES" Then
                ' Fills the text boxes the same way the selection handler does, so the form opens
                ' showing the default name and its code "1".
                txtCountryName.Text = ListCountryCodes.Items(iCount).Text
                txtCountryCode.Text = ListCountryCodes.Items(iCount).SubItems(1).Text
                ListCountryCodes.Items(iCount).EnsureVisible()
                Application.DoEvents()
                ' The default row is only coloured, not selected, so SelectedItems stays empty
                ' until the user clicks a row. Recording it here lets the selection handler clear
                ' this highlight on the first click.
                MyCurrentItem = ListCountryCodes.Items(iCount)

                MyCurrentItem.BackColor = Color.Blue
                MyCurrentItem.ForeColor = Color.White
                Exit For
            End If
        Next iCount

    End Sub

    ''' <summary>
    ''' Closes without touching the registry or the main form, so the previous country code setting
    ''' stays as it was.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Confirms the choice: both branches write slot 63, put a code on the main form, tick its
    ''' add-country-code box and set bolDatabaseSettingsChanged before closing. The only difference
    ''' is the value used.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' A selection exists only after the user clicks a row; the row highlighted by the load
        ' handler alone does not count, so accepting that default takes the else branch.
        If ListCountryCodes.SelectedItems.Count > 0 Then
            ' txtCountryCode was filled from the same selected row by the selection handler. For
            ' example, clicking GERMANY puts "49" in the box, so "49" is saved here and the next
            ' line also shows "49" on the main form.
            Set_Registry_Data(63, txtCountryCode.Text)
            GlobalVariables.frmMainInterface.txtCountryCode.Text = ListCountryCodes.SelectedItems(0).SubItems(1).Text
            GlobalVariables.frmMainInterface.chkAddCountryCode.Checked = True
            ' Raising this flag on the main form marks its settings as changed, so the new code is
            ' picked up by whatever that form does with the flag.
            GlobalVariables.frmMainInterface.bolDatabaseSettingsChanged = True
            Me.Close()
        Else
            ' With nothing selected, code 1 is saved and shown. This matches the "UNITED STATES"
            ' default the load handler displays, whatever the text boxes hold.
            Set_Registry_Data(63, 1)
            GlobalVariables.frmMainInterface.txtCountryCode.Text = 1
            GlobalVariables.frmMainInterface.chkAddCountryCode.Checked = True
            GlobalVariables.frmMainInterface.bolDatabaseSettingsChanged = True
            Me.Close()
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' The event also fires when a selection is cleared, for example on the way from one row to
    ''' another, so the count check skips that moment and keeps the text boxes and highlight
    ''' unchanged.
    ''' </summary>
    Private Sub ListCountryCodes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListCountryCodes.SelectedIndexChanged
        If ListCountryCodes.SelectedItems.Count > 0 Then
            ' Column 1 holds the code text stored by Add_Country_Code_To_List. Copying it here is
            ' what Button2 later saves, so this handler must run before Button2 can store a chosen
            ' code.
            txtCountryCode.Text = ListCountryCodes.SelectedItems(0).SubItems(1).Text
            txtCountryName.Text = ListCountryCodes.SelectedItems(0).Text
            ' The check covers a first selection made when no row has been highlighted yet;
            ' otherwise the previous row is reset to black on white so only one row stays
            ' coloured.
            If Not MyCurrentItem Is Nothing Then
                MyCurrentItem.ForeColor = Color.Black
                MyCurrentItem.BackColor = Color.White
            End If
            ' The new row becomes the tracked one and is painted white on blue by hand, the same
            ' look the load handler gives its default row.
            MyCurrentItem = ListCountryCodes.SelectedItems(0)
            MyCurrentItem.BackColor = Color.Blue
            MyCurrentItem.ForeColor = Color.White
        End If
        Exit Sub
    End Sub

End Class
