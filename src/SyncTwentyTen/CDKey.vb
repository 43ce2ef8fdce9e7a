Option Explicit On

Imports System.Runtime.CompilerServices

''' <summary>
''' Builds and checks 17-digit numeric keys. The first five digits tie a name to an expiry date,
''' digits 6 to 13 are two random four-digit groups, and digits 14 to 17 are chosen so that a
''' weighted digit sum is a multiple of Modulus.
''' </summary>
Friend Class CDKey
    ''' <summary>
    ''' Per-instance back-off value. It starts at 2, grows on each tampered result from Status, and
    ''' goes back to 2 on any other result.
    ''' </summary>
    Private SLEEP_INTERVAL As Integer
    Private KEYFMT As Integer
    Private Const BASE_DATE As Integer = 36891
    Private Const HIGH_DATE As Integer = 99999
    Private Const PART_LENGTH As Integer = 4
    Private Const PART1_LENGTH As Integer = 5
    ''' <summary>
    ''' Length of a finished key. GetCheckSum adds positions 15 to 17 only when the text has exactly
    ''' this length.
    ''' </summary>
    Private Const KEY_LENGTH As Integer = 17
    ''' <summary>
    ''' These are the weights for GetCheckSum. Several are also used as plain character positions
    ''' (10 through 16) in GetCheckSum and KeyOK, and 10 is also used as SoundsLike's accuracy cap,
    ''' so changing one changes every one of those uses.
    ''' </summary>
    Private Const POS_01_MULTIPLIER As Integer = 17
    Private Const POS_02_MULTIPLIER As Integer = 12
    Private Const POS_03_MULTIPLIER As Integer = 10
    Private Const POS_04_MULTIPLIER As Integer = 8
    Private Const POS_05_MULTIPLIER As Integer = 4
    Private Const POS_06_MULTIPLIER As Integer = 15
    Private Const POS_07_MULTIPLIER As Integer = 7
    Private Const POS_08_MULTIPLIER As Integer = 5
    Private Const POS_09_MULTIPLIER As Integer = 3
    Private Const POS_10_MULTIPLIER As Integer = 13
    Private Const POS_11_MULTIPLIER As Integer = 11
    Private Const POS_12_MULTIPLIER As Integer = 6
    Private Const POS_13_MULTIPLIER As Integer = 2
    Private Const POS_14_MULTIPLIER As Integer = 16
    Private Const POS_15_MULTIPLIER As Integer = 14
    Private Const POS_16_MULTIPLIER As Integer = 9
    Private Const POS_17_MULTIPLIER As Integer = 1

    Private mModulus As Integer
    Private arrPrimes() As Integer
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    Public Enum CDStatus
        CDOkay = 0
        CDTampered = 1
        CDExpired = 2
    End Enum

    ''' <summary>
    ''' A valid key's checksum must be a multiple of this divisor, so keys made under one value fail
    ''' KeyOK under another.
    ''' </summary>
    Public Property Modulus() As Integer
        Get
            Modulus = mModulus
        End Get
        Set(value As Integer)
            ' Any value IsPrime rejects falls back to 231, the same value the constructor assigns.
            If IsPrime(value) Then
                mModulus = value
            Else
                mModulus = 231
            End If
        End Set
    End Property

    ''' <summary>
    ''' The key depends on the name's SoundsLike code, the expiry date and random draws, so two
    ''' calls with the same inputs share only the first five digits.
    ''' </summary>
    Public Function MakeKeyCode(ByRef mKeyValue As String, ByRef mExpireDate As Date, ByRef EncryptKey As String) As String 'encrypt
        Dim sKey As String
        Dim sPart2 As String
        Dim sPart3 As String
        Dim k As String
        Dim DateCode As Integer
        Dim sPart1 As String

        k = mKeyValue
        ' With its default accuracy, SoundsLike returns one leading character plus five digits, so
        ' Right(…, 5) always yields five digits that CInt can parse.
        sPart1 = Right(SoundsLike(k), 5)
        DateCode = GetDateCode((CInt(sPart1)), mExpireDate) 'encode expiration date
        sPart2 = ZeroPad(DateCode, 5)
        ' The five-digit date code becomes the key's prefix; GenerateKey adds the random groups
        ' and the checksum digits.
        sKey = GenerateKey((sPart2))
        Return sKey
    End Function 'Generate the cdkey

    ''' <summary>
    ''' sKey is ByRef, so the caller's string comes back with separators removed. The expiry date is
    ''' not stored in the key, so the caller must pass the same date used to make it, because only
    ''' the code derived from name plus date is compared.
    ''' </summary>
    Public Function Status(ByVal mKeyValue As String, ByRef sKey As String, ByRef mExpireDate As Date, ByRef EncryptKey As String) As CDStatus 'encrypt
        Dim sPart1 As String
        Dim sPart2 As String

        Dim k As String

        k = mKeyValue

        sKey = Replace(sKey, "-", "")
        sKey = Replace(sKey, " ", "")
        sKey = Replace(sKey, ".", "")
        sKey = Replace(sKey, "+", "") 'clean up display
        ' Tampered is the default result; only a matching prefix and a passing KeyOK move it to
        ' Okay or Expired.
        Status = CDStatus.CDTampered
        sPart1 = Right(SoundsLike(k), 5)
        'PART 1=sPart1
        sPart2 = ZeroPad(GetDateCode((CInt(sPart1)), mExpireDate), 5) 'look for expired keys
        If Left(sKey, 5) = sPart2 Then
            If KeyOK((sKey)) Then
                ' The check compares against the current date and time, so an expiry equal to or
                ' before now counts as expired.
                If mExpireDate > Now Then
                    Status = CDStatus.CDOkay
                Else
                    Status = CDStatus.CDExpired
                End If
            End If
        End If
        If Status = CDStatus.CDTampered Then
            ' Squaring from 2 gives 4, 16, 256 and then 65536, after which the cap stops further
            ' growth.
            If SLEEP_INTERVAL < 32000 Then
                SLEEP_INTERVAL = SLEEP_INTERVAL * SLEEP_INTERVAL
            End If
        Else
            SLEEP_INTERVAL = 2
        End If
    End Function 'test the cdkey to see if key is okay

    ''' <summary>
    ''' Adds the date's OLE Automation day number, capped at 99999, to the name code and folds any
    ''' total over 99999 back down. CLng rounds the fractional day, so a late time of day can move
    ''' the number up by one. For example, code 60000 plus serial 45000 gives 105000, and 105000 -
    ''' 99999 = 5001.
    ''' </summary>
    Private Function GetDateCode(ByVal SndX As Integer, ByVal ChkDate As Date) As Integer
        Dim ReturnDate As Integer

        ReturnDate = CInt(CLng(ChkDate.ToOADate))
        If ReturnDate > HIGH_DATE Then ReturnDate = HIGH_DATE

        GetDateCode = SndX + ReturnDate
        If GetDateCode > HIGH_DATE Then GetDateCode = -HIGH_DATE + GetDateCode
    End Function

    ''' <summary>
    ''' The text passes when it is four characters long or numeric. It is then rejected if it is one
    ''' of the ten repeated-digit strings, the first four characters of sAlpha, or their reverse.
    ''' </summary>
    Private Function PartOK(ByVal sPart As String) As Boolean
        Dim sAlpha As String
        sAlpha = "torvolio4567890"
        PartOK = False
        sPart = Trim(sPart)
        If Len(sPart) = PART_LENGTH Or IsNumeric(sPart) Then
            Select Case sPart
                Case New String("1", PART_LENGTH), New String("2", PART_LENGTH), _
                      New String("3", PART_LENGTH) 'reject 1111, 2222, 3333
                Case New String("4", PART_LENGTH), New String("5", PART_LENGTH), _
                      New String("6", PART_LENGTH) 'reject 4444, 5555, 6666
                Case New String("7", PART_LENGTH), New String("8", PART_LENGTH), _
                      New String("9", PART_LENGTH) 'reject 7777, 8888, 9999
                Case New String("0", PART_LENGTH), Left(sAlpha, PART_LENGTH), _
                       Left(StrReverse(Left(sAlpha, PART_LENGTH)), PART_LENGTH) 'reject 0000, torvolio4, 4321
                Case Else : PartOK = True
            End Select
        End If
    End Function
    ''' <summary>
    ''' GenerateKey first checks that the prefix is five digits. It then loops: it draws two random
    ''' groups that pass PartOK and one random digit, then derives three more digits so the full
    ''' checksum becomes a multiple of Modulus. Any raised error, including a bad prefix, ends in
    ''' handler with seventeen nines, which KeyOK rejects because PartOK refuses 9999.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)> _
        Private Function GenerateKey(ByVal sPart1 As String) As String
        On Error GoTo handler

        Dim sPart2 As String
        Dim sPart3 As String
        Dim sPart4 As String
        Dim sKey As String

        Dim lngCheckSum As Integer
        Dim intCheck As Integer
        Dim intPart As Integer
        Dim i As Integer
        Dim X As Integer

        If Len(sPart1) <> PART1_LENGTH Then
            Err.Raise(vbObjectError, , "Part 1 must be " & PART1_LENGTH & " characters")
        Else
            If Not IsNumeric(sPart1) Then
                Err.Raise(vbObjectError, , "Part 1 must be numeric")
            Else
                For i = 1 To Len(sPart1)
                    If Not IsNumeric(Mid(sPart1, i, 1)) Then
                        Err.Raise(vbObjectError, , "Part 1 must be a whole positive numeric number")
                    End If
                Next
            End If
        End If
        Randomize()
        Do

            Do
                sPart2 = ""
                For i = 1 To 4
                    sPart2 = sPart2 & Int(10 * Rnd())
                Next
                'Note PartOK only returns true if all is well!
            Loop While Not PartOK((sPart2))
            Do
                sPart3 = ""
                For i = 1 To 4
                    sPart3 = sPart3 & Int(10 * Rnd())
                Next
            Loop While Not PartOK((sPart3))

            sPart4 = Int(10 * Rnd()) 'add a random digit then figure the adjustment below
            X = Modulus
            ' The partial text has 14 characters, so only positions 1 to 14 are summed. The amount
            ' still needed is Modulus minus the remainder, in the range 1 to Modulus, and the
            ' three digits appended next carry weights 14, 9 and 1.
            lngCheckSum = X - (GetCheckSum(sPart1 & sPart2 & sPart3 & sPart4) Mod Modulus) 'we are trying to get a checksum that will return zero modulo the modulus (divisor) so that means that the adjustment is part of it as well, no loops needed :)
            'What is missing from the checksum to bring us back to zero, building our partial key...
            intCheck = lngCheckSum \ POS_15_MULTIPLIER 'use all of this to figure out the fourth part
            If intCheck > 9 Then intCheck = 9
            sPart4 = sPart4 & intCheck
            lngCheckSum = lngCheckSum - (intCheck * POS_15_MULTIPLIER) 'looking for key adjustment
            intCheck = lngCheckSum \ 9
            If intCheck > 9 Then intCheck = 9
            sPart4 = sPart4 & intCheck
            lngCheckSum = lngCheckSum - (intCheck * 9) 'looking for key adjustment
            ' This digit is not capped. When the leftover is 10 or more (a need of 231 leaves 231
            ' - 126 - 81 = 24), the key grows to 18 characters and KeyOK sends the loop round
            ' again.
            intCheck = lngCheckSum \ 1
            sPart4 = sPart4 & intCheck
            sKey = sPart1 & sPart2 & sPart3 & sPart4
        Loop While Not KeyOK((sKey))

        GenerateKey = sKey
        Exit Function

handler:

        GenerateKey = "99999999999999999" ' it's wrong

    End Function

    ''' <summary>
    ''' After trimming, only exactly 17 digits are accepted. The groups at positions 6, 10 and 14
    ''' must pass PartOK before the weighted sum must be a multiple of Modulus. The five-digit
    ''' prefix is not checked here, because Status compares it separately.
    ''' </summary>
    Private Function KeyOK(ByVal sKey As String) As Boolean
        Dim lngCheckSum As Integer
        Dim sPart2 As String
        Dim sPart3 As String
        Dim sPart4 As String
        Dim i As Integer
        KeyOK = False
        sKey = Trim(sKey)
        If Len(sKey) <> KEY_LENGTH Then
            KeyOK = False
            Exit Function
        End If
        If Not IsNumeric(sKey) Then
            KeyOK = False
            Exit Function
        End If
        ' This per-character test rejects strings that IsNumeric accepts as a whole but that are
        ' not plain digits, such as ones containing a sign or a decimal point.
        For i = 1 To Len(sKey)
            If Not IsNumeric(Mid(sKey, i, 1)) Then
                ' alphanumeric keys not permitted - note can test maxvalue here
                KeyOK = False
                Exit Function
            End If
        Next
        ' check the parts
        sPart2 = Mid(sKey, 6, 4)
        sPart3 = Mid(sKey, POS_03_MULTIPLIER, 4)
        sPart4 = Mid(sKey, POS_15_MULTIPLIER, 4)
        If Not PartOK((sPart4)) Then
            KeyOK = False
            Exit Function
        End If
        If Not PartOK((sPart3)) Then
            KeyOK = False
            Exit Function
        End If
        If Not PartOK((sPart2)) Then
            KeyOK = False
            Exit Function
        End If

        lngCheckSum = GetCheckSum(sKey)
        If lngCheckSum Mod Modulus = 0 Then
            KeyOK = True
        Else
            KeyOK = False
        End If
    End Function

    ''' <summary>
    ''' Computes a weighted digit sum. Positions 1 to 14 use weights 17, 12, 10, 8, 4, 15, 7, 5, 3,
    ''' 13, 11, 6, 2 and 16, and positions 15 to 17 add weights 14, 9 and 1 only for 17-character
    ''' text. Each position read must hold a digit; text shorter than 14 characters gives Mid an
    ''' empty result, and CInt then raises.
    ''' </summary>
    Private Function GetCheckSum(ByRef sKey As String) As Integer
        Dim X As Integer

        GetCheckSum = 0

        X = POS_01_MULTIPLIER * CInt(Mid(sKey, 1, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_02_MULTIPLIER * CInt(Mid(sKey, 2, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_03_MULTIPLIER * CInt(Mid(sKey, 3, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_04_MULTIPLIER * CInt(Mid(sKey, 4, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_05_MULTIPLIER * CInt(Mid(sKey, 5, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_06_MULTIPLIER * CInt(Mid(sKey, 6, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_07_MULTIPLIER * CInt(Mid(sKey, 7, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_08_MULTIPLIER * CInt(Mid(sKey, 8, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_09_MULTIPLIER * CInt(Mid(sKey, 9, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_10_MULTIPLIER * CInt(Mid(sKey, POS_03_MULTIPLIER, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_11_MULTIPLIER * CInt(Mid(sKey, POS_11_MULTIPLIER, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_12_MULTIPLIER * CInt(Mid(sKey, POS_02_MULTIPLIER, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_13_MULTIPLIER * CInt(Mid(sKey, POS_10_MULTIPLIER, 1))
        GetCheckSum = GetCheckSum + X

        X = POS_14_MULTIPLIER * CInt(Mid(sKey, POS_15_MULTIPLIER, 1))
        GetCheckSum = GetCheckSum + X
        If Len(sKey) = KEY_LENGTH Then

            X = POS_15_MULTIPLIER * CInt(Mid(sKey, POS_06_MULTIPLIER, 1))
            GetCheckSum = GetCheckSum + X

            X = POS_16_MULTIPLIER * CInt(Mid(sKey, POS_14_MULTIPLIER, 1))
            GetCheckSum = GetCheckSum + X

            X = POS_17_MULTIPLIER * CInt(Mid(sKey, 17, 1))
            GetCheckSum = GetCheckSum + X
        End If
    End Function

    ''' <summary>
    ''' Produces a Soundex-style code: the word's first character followed by pAccuracy-1 digits.
    ''' Letters map to digit classes, adjacent repeats collapse, the first letter's digit and all
    ''' zeros are dropped, and padding fills short results. For example, "Robert" maps to 601063,
    ''' becomes 01063 after dropping the first digit, 163 after removing zeros, and R16300 after
    ''' padding.
    ''' </summary>
    Private Function SoundsLike(ByVal pWord As String, Optional ByRef pAccuracy As Byte = 6) As String
        On Error GoTo SoundsLike_Err
        Dim pReturn As String
        Dim pPrevChar As String
        Dim pCurrChar As String
        Dim x As Short
        'values checks
        If pAccuracy > POS_03_MULTIPLIER Then
            pAccuracy = POS_03_MULTIPLIER
        ElseIf pAccuracy < 4 Then
            pAccuracy = 4
        End If
        pAccuracy = pAccuracy - 1

        pWord = UCase(pWord)

        For x = 1 To Len(pWord)
            ' Digits, spaces and punctuation become "@" and drop out later; a word starting with
            ' one keeps "@" as its leading character.
            If Asc(Mid(pWord, x, 1)) < 65 Or Asc(Mid(pWord, x, 1)) > 90 Then
                Mid(pWord, x, 1) = "@"
            End If
        Next x

        pWord = Trim(pWord)
        pReturn = pWord

        pReturn = Replace(pReturn, "A", "0")
        pReturn = Replace(pReturn, "E", "0")
        pReturn = Replace(pReturn, "I", "0")
        pReturn = Replace(pReturn, "O", "0")
        pReturn = Replace(pReturn, "U", "0")
        pReturn = Replace(pReturn, "Y", "0")
        pReturn = Replace(pReturn, "H", "0")
        pReturn = Replace(pReturn, "W", "0")

        pReturn = Replace(pReturn, "B", "1")
        pReturn = Replace(pReturn, "P", "1")
        pReturn = Replace(pReturn, "F", "1")
        pReturn = Replace(pReturn, "V", "1")

        pReturn = Replace(pReturn, "C", "2")
        pReturn = Replace(pReturn, "S", "2")
        pReturn = Replace(pReturn, "G", "2")
        pReturn = Replace(pReturn, "J", "2")
        pReturn = Replace(pReturn, "K", "2")
        pReturn = Replace(pReturn, "Q", "2")
        pReturn = Replace(pReturn, "X", "2")
        pReturn = Replace(pReturn, "Z", "2")

        pReturn = Replace(pReturn, "D", "3")
        pReturn = Replace(pReturn, "T", "3")

        pReturn = Replace(pReturn, "L", "4")

        pReturn = Replace(pReturn, "M", "5")
        pReturn = Replace(pReturn, "N", "5")

        pReturn = Replace(pReturn, "R", "6")

        ' remove any repeated characters
        ' by changing them to @ symbols...
        pPrevChar = Left(pReturn, 1)
        ' Only neighbouring codes are compared, and this happens before zeros are removed, so
        ' equal codes separated by a vowel both survive.
        For x = 2 To Len(pReturn)
            pCurrChar = Mid(pReturn, x, 1)
            If pPrevChar = pCurrChar Then
                Mid(pReturn, x, 1) = "@"
            Else
                pPrevChar = Mid(pReturn, x, 1)
            End If
        Next x

        ' now remove the @'s
        pReturn = Replace(pReturn, "@", "")
        pReturn = Mid(pReturn, 2)

        ' now remove the zeros...
        pReturn = Replace(pReturn, "0", "")

        pReturn = pReturn & New String("0", pAccuracy)

        SoundsLike = Left(pWord, 1) & Left(pReturn, pAccuracy)

        Exit Function

' On error, the partly converted text is returned without the leading character or padding.
SoundsLike_Err:
        SoundsLike = pReturn
        Exit Function

    End Function

    ''' <summary>
    ''' Left-pads with zeros and keeps the rightmost pLength characters, so 6130 with length 5 gives
    ''' "06130", while 123456 gives "23456".
    ''' </summary>
    Private Function ZeroPad(ByRef pNumber As Integer, ByRef pLength As Integer) As String
        Dim sPad As String

        If IsNumeric(pNumber) And IsNumeric(pLength) Then
            sPad = New String("0", pLength)
            ZeroPad = sPad + CStr(pNumber)
            ZeroPad = Right(ZeroPad, pLength)
        Else
            ZeroPad = CStr(pNumber)
        End If
    End Function

    ''' <summary>
    ''' Tests odd divisors starting at 3 and stops once the divisor reaches the quotient, which is
    ''' near the square root; even input returns False at once. For example, 231 divides by 3 and
    ''' returns False, while 13 tries 3 (quotient 4, next divisor 5) and returns True.
    ''' </summary>
    Public Function IsPrime(ByRef TestPrime As Integer) As Boolean
        Dim N As Integer
        Dim X As Integer

        If TestPrime Mod 2 = 0 Then Exit Function
        X = TestPrime
        N = 3
        While (X > N)
            If TestPrime Mod N = 0 Then Exit Function
            X = TestPrime \ N
            N = N + 2
        End While
        IsPrime = True
    End Function

    ''' <summary>
    ''' Called from New: it resets the back-off value and routes 231 through the Modulus setter.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        SLEEP_INTERVAL = 2
        KEYFMT = CInt("1" & New String("0", 5))
        Modulus = 231
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()

    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub
End Class
