''' <summary>
''' Converts an HTML string to plain text in a single left-to-right pass over its characters, and
''' keeps all parser state in local flags instead of building a tree. HTML2Text reads each tag into
''' a name and matches it by prefix. The match decides line breaks, list markers and table layout,
''' and whether the text that follows is suppressed (scripts, comments). Before a BODY tag, only the
''' title is emitted. HTMLSpecChar2ASCII resolves character references and uses BinaryEqualityTest
''' to choose between upper and lower case codes. RemoveAllSpaces normalises tag and comment text
''' before comparison, and output is soft-wrapped at spaces once a line reaches 75 characters.
''' </summary>
Module HTML_To_Text
    Public Function HTML2Text(ByVal HTMLString As String) As String
        ' Any runtime error jumps to the handler at the end, so the caller receives the empty
        ' string assigned below, not partial text.
        On Error GoTo HTML2Text_Error

        Dim counter As Long
        Dim strTagName As String
        Dim LenHTML As Long
        ' Set by an OL start tag and cleared by /OL handling; while it is set, LI tags get numbers
        ' from OLcounter instead of a marker character.
        Dim OL As Boolean
        Dim OLcounter As Integer
        Dim UL As Boolean
        ' In a short table row this stays False until the first cell has been seen, so the
        ' three-space separator goes only between cells.
        Dim skipchar As Boolean
        Dim char1 As String
        ' True when the last thing emitted counts as whitespace; a space or control character is
        ' written only while this is False, which collapses a run of whitespace into one space.
        Dim spaceflag As Boolean
        ' Stays False until a BODY tag is seen; until then ordinary text is dropped and only TITLE
        ' content is copied.
        Dim parsebody As Boolean
        Dim BodyStartCounter As Long
        Dim tagstart As Long
        Dim innerchar As String
        Dim innerstring As String
        ' Set by a comment start tag inside the body; while True, text is not written and '<' is
        ' not parsed as a tag until the dash handler finds a closing '-->'.
        Dim discardText As Boolean
        ' Number of characters written since the last line break; every break resets it, and it is
        ' compared against 75 to decide where to wrap.
        Dim PrevConsecutiveSpaceCount As Integer
        ' True between SCRIPT and /SCRIPT tags; written text is suppressed while it is set.
        Dim inScript As Boolean

        ' Becomes True at the first ordinary character met in the body and is never cleared; P,
        ' BR, TABLE and end-list breaks and dash output wait for it, so no breaks precede the
        ' first text.
        Dim blockquote As Boolean
        ' True right after a blank-line break and cleared by any written text, so P and end-list
        ' tags add at most one blank line in a row.
        Dim AllowLineBreak As Boolean
        ' Plays the same role as AllowLineBreak for single breaks: BR and TABLE add a line only
        ' when nothing has been written since the last break.
        Dim linebreak As Boolean
        Dim HTMLCode As String
        ' Reused flag: during the whitespace look-ahead after a tag it records that whitespace was
        ' seen, and during entity handling it records that a ';' was found.
        Dim blnRevertATSigns As Boolean
        Dim blnLastSpace As Boolean
        Dim strCodeText As String
        ' Tag text read during the table-row look-ahead; it keeps its value across iterations of
        ' that scan until the next '<' is met.
        Dim rowtag As String = ""
        ' rowlength counts cell characters in the current table row; shortrow, decided when the TR
        ' tag is read, says whether that row's cells are written on one line.
        Dim rowlength As Long
        Dim shortrow As Boolean

        Dim strPlainText As String = ""

        HTML2Text = ""

        LenHTML = Len(HTMLString)

        ' parse the text of the file
        For counter = 1 To LenHTML

            strTagName = ""
            ' Because counter is the For variable, every place below that advances it inside the
            ' body also makes the outer loop skip those characters.
            char1 = Mid$(HTMLString, counter, 1)
            ' A '<' starts a tag only when no comment is being discarded; innerstring collects the
            ' tag text up to but not including '>', and a tag that runs to the last character ends
            ' the whole conversion, returning the text written so far.
            If char1 = "<" And Not discardText Then
                counter = counter + 1
                BodyStartCounter = 1
                innerstring = ""

                ' walk through string until end of tag encountered
                ' this part of the code will extract complete tag

                Do
                    ' exit if end of file encountered
                    If counter = LenHTML Then Exit For

                    char1 = Mid$(HTMLString, counter, 1)
                    If (char1 <> ">") Then
                        innerstring = innerstring & char1
                        counter = counter + 1
                    End If

                    ' break out of the loop if the next condition is met
                    If (char1 = ">" Or counter >= LenHTML) Then
                        ' When '>' is directly followed by a control character such as a line
                        ' break, spaceflag is set so that character does not become a space in the
                        ' output.
                        If counter < LenHTML Then
                            ' check if next text is more html code
                            If Asc(Mid$(HTMLString, (counter + 1), 1)) < 32 Then
                                spaceflag = True
                            End If
                        End If
                        Exit Do
                    End If

                    ' catch to see if it is an HTML comment
                    If RemoveAllSpaces(innerstring = "!--") Then
                        Exit Do
                    End If
                Loop
                ' end of extract tag i.e. complete tag is in strTagName

                strTagName = Trim(innerstring)

                ' reset the gap of whitespaces flag
                blnRevertATSigns = False
                blnLastSpace = False

                ' Look ahead from the character after '>' without moving counter; if whitespace
                ' follows, spaceflag decides whether the whitespace the main loop meets next
                ' produces a space.
                tagstart = counter + 1

                ' stop if at end of file
                If tagstart > LenHTML Then Exit For

                innerchar = Mid$(HTMLString, tagstart, 1)
                If Asc(innerchar) <= 32 Then
                    innerchar = ""

                    ' The scan stops at the next '<', where spaceflag is set and nothing is
                    ' written, or at the first visible character, where spaceflag becomes False
                    ' only if the last whitespace was a plain space. Example: '>  word' leaves it
                    ' False, so one space is written; '>' then a line break then 'word' leaves it
                    ' True.
                    Do
                        ' extract a character from the string
                        innerchar = innerchar & Mid$(HTMLString, tagstart, 1)
                        If innerchar = "<" Then
                            If blnRevertATSigns Then
                                spaceflag = True
                            End If

                            Exit Do
                        End If

                        If Asc(innerchar) > 32 Then
                            spaceflag = Not blnLastSpace
                            Exit Do
                        End If

                        If Asc(innerchar) <= 32 Then
                            ' check to see if it is a whitespace character
                            blnRevertATSigns = True

                            ' remember whether the last whitespace character was a space
                            blnLastSpace = Asc(innerchar) = 32
                        End If

                        tagstart = tagstart + 1
                        ' stop if at end of file
                        If tagstart >= LenHTML Then Exit For
                        innerchar = ""
                    Loop
                End If

                ' A tag whose first character is not '/' is a start tag; names are compared as
                ' written, so only uppercase tag names match the tests below, and any other tag is
                ' skipped with no output.
                If InStr(Left(strTagName, 1), "/") = 0 Then

                    ' handle appropriately the starting tags
                    ' these tags are encased as <blah> without a '/' on the first character

                    ' test what tag we are looking for

                    If Left(strTagName, 5) = "TITLE" Then
                        ' Title text is copied up to the next '<' or the last character and then
                        ' followed by a blank line; counter is stepped back one so the For
                        ' increment lands on that '<' and it is parsed as a tag. This runs even
                        ' before BODY, so the title is the only head text emitted.
                        counter = counter + 1
                        Do
                            char1 = Mid$(HTMLString, counter, 1)
                            If (char1 = "<" And char1 <> vbCr And char1 <> vbLf) Or counter = LenHTML Then
                                If Not discardText And Not inScript Then
                                    strPlainText = strPlainText & vbCrLf & vbCrLf
                                End If

                                PrevConsecutiveSpaceCount = 0
                                AllowLineBreak = True
                                counter = counter - 1
                                Exit Do
                            End If
                            strPlainText = strPlainText & char1
                            counter = counter + 1
                        Loop

                    ElseIf Left(strTagName, 4) = "BODY" And Not inScript Then
                        ' From here on the text branch of the main loop writes characters to the
                        ' output.
                        parsebody = True

                    ElseIf (strTagName = "P" Or Left(strTagName, 2) = "P ") And Not inScript Then
                        ' A paragraph adds a blank line only after body text has appeared and only
                        ' when a blank line was not just written.
                        If blockquote And Not AllowLineBreak And Not inScript And Not discardText Then
                            strPlainText = strPlainText & vbCrLf & vbCrLf
                            PrevConsecutiveSpaceCount = 0
                            AllowLineBreak = True
                        End If

                    ElseIf (strTagName = "TR" Or Left(strTagName, 3) = "TR ") And Not inScript Then
                        ' Scan ahead over the whole row without moving counter, counting its cell
                        ' characters to decide whether the cells fit on one line; the main loop
                        ' then reads the row again, and its TD and TH tags use the shortrow
                        ' result.
                        tagstart = counter + 1
                        rowlength = 0
                        blnRevertATSigns = False

                        ' process the entire table row until
                        ' end tag or exit if right hand column
                        ' and continue to parse in left hand column

                        Do
                            innerchar = Mid$(HTMLString, tagstart, 1)

                            ' search for tags within row
                            If innerchar = "<" Then
                                rowtag = ""

                                Do
                                    tagstart = tagstart + 1
                                    ' A row tag that runs to the end of the input ends the
                                    ' conversion.
                                    If tagstart >= LenHTML Then Exit For

                                    char1 = Mid$(HTMLString, tagstart, 1)
                                    If char1 = ">" Then
                                        Exit Do
                                    End If
                                    rowtag = rowtag & char1
                                Loop
                            End If

                            ' handle </table> or </tr> closing tags
                            If (rowtag = "/TR" Or rowtag = "/TABLE") And Not inScript Then
                                ' A row with fewer than 65 counted characters is laid out on one
                                ' line.
                                shortrow = rowlength < 65
                                Exit Do
                            End If

                            ' handle <table> value
                            If (rowtag = "TABLE" Or Left(rowtag, 6) = "TABLE ") And Not inScript Then
                                ' A nested table start ends the scan and forces one cell per line.
                                shortrow = False
                                Exit Do
                            End If

                            ' Inside a cell, characters outside tags add to rowlength; the cell
                            ' ends at /TD, and /TR or /TABLE also end the row.
                            If (rowtag = "TD" Or Left(rowtag, 3) = "TD " Or rowtag = "TH" Or Left(rowtag, 3) = "TH ") And Not inScript Then
                                tagstart = tagstart + 1
                                blnRevertATSigns = False

                                Do ' process start of the td tag until end tag
                                    ' rowlength is used to wordwrap the table values
                                    If tagstart >= LenHTML Then Exit For

                                    char1 = Mid$(HTMLString, tagstart, 1)

                                    If char1 = "<" Then
                                        tagstart = tagstart + 1

                                        Dim strTDValue As String
                                        strTDValue = ""

                                        Do
                                            If tagstart >= LenHTML Then Exit For

                                            innerchar = Mid$(HTMLString, tagstart, 1)
                                            If innerchar <> ">" Then
                                                strTDValue = strTDValue & innerchar
                                            Else
                                                Exit Do
                                            End If
                                            tagstart = tagstart + 1
                                        Loop

                                        If RemoveAllSpaces(strTDValue) = "/TD" Then
                                            rowtag = ""
                                            Exit Do
                                        End If

                                        If RemoveAllSpaces(strTDValue) = "/TR" Or RemoveAllSpaces(strTDValue) = "/TABLE" Then
                                            rowtag = RemoveAllSpaces(strTDValue)
                                            Exit Do
                                        End If

                                        ' A P or BR inside a cell sets rowlength to 66, above the
                                        ' 65 limit, so the row is not short. Example: cells 'Name'
                                        ' and 'Value' count 9 and give a short row, but the same
                                        ' cells with a BR give 66.
                                        If (strTDValue = "P" Or Left(strTDValue, 2) = "P " Or strTDValue = "BR" Or Left(strTDValue, 3) = "BR ") And Not inScript Then
                                            rowlength = 66
                                            Exit Do
                                        End If

                                    Else
                                        ' count only if inside pair of tags
                                        If Not blnRevertATSigns And Not inScript Then
                                            ' Each character outside a tag counts toward the row
                                            ' length.
                                            rowlength = rowlength + 1
                                        End If
                                    End If

                                    tagstart = tagstart + 1
                                Loop

                                If rowtag = "/TR" Or rowtag = "/TABLE" Then
                                    shortrow = rowlength < 65
                                    Exit Do
                                End If
                            End If

                            ' Reaching the last character during the row scan ends the conversion.
                            If tagstart = LenHTML Then Exit For
                            tagstart = tagstart + 1
                        Loop

                        ' After the scan every row starts on a new line, and skipchar is cleared
                        ' so the first cell of the row gets no separator.
                        rowlength = 0
                        strPlainText = strPlainText & vbCrLf
                        PrevConsecutiveSpaceCount = 0
                        linebreak = True
                        skipchar = False

                    ElseIf strTagName = "TD" Or Left(strTagName, 3) = "TD " Or strTagName = "TH" Or Left(strTagName, 3) = "TH " Then
                        ' In a short row, cells after the first are separated by three spaces;
                        ' otherwise each cell starts a new line. Example: a short row with cells
                        ' 'A' and 'B' gives 'A   B'.
                        If shortrow Then
                            If skipchar Then strPlainText = strPlainText & Space(3)
                            skipchar = True
                        Else
                            strPlainText = strPlainText & vbCrLf
                            linebreak = True
                        End If

                    ElseIf strTagName = "BR" Or strTagName = "TABLE" Or Left(strTagName, 5) = "TABLE" Then ' break tags
                        ' BR and TABLE add one line break only after body text exists and only if
                        ' nothing has been written since the last break.
                        If blockquote And Not linebreak Then
                            strPlainText = strPlainText & vbCrLf
                            PrevConsecutiveSpaceCount = 0
                            linebreak = True
                        End If

                    ElseIf strTagName = "OPTION" Or Left(strTagName, 7) = "OPTION " Then
                        ' Each option goes on its own line, indented by a tab.
                        strPlainText = strPlainText & vbCrLf & vbTab
                        PrevConsecutiveSpaceCount = 0

                    ElseIf strTagName = "SCRIPT" Or Left(strTagName, 7) = "SCRIPT " Then
                        ' begin script tag
                        inScript = True

                    ElseIf Left(strTagName, 3) = "!--" And parsebody Then ' check for comments
                        ' A comment opener inside the body switches discardText on; only the dash
                        ' handler in the text branch switches it off.
                        discardText = True

                    ElseIf strTagName = "OL" Or Left(strTagName, 3) = "OL " Then
                        ' Starting a list writes a blank line; OLcounter keeps counting from its
                        ' current value until the /OL handling below resets it to zero.
                        OL = True
                        strPlainText = strPlainText & vbCrLf & vbCrLf
                        PrevConsecutiveSpaceCount = 0

                    ElseIf strTagName = "UL" Or Left(strTagName, 3) = "UL " Then
                        UL = True
                        strPlainText = strPlainText & vbCrLf & vbCrLf
                        PrevConsecutiveSpaceCount = 0

                    ElseIf strTagName = "LI" Or Left(strTagName, 3) = "LI " Then
                        strPlainText = strPlainText & vbCrLf
                        PrevConsecutiveSpaceCount = 0

                        ' put the list ordering technique in place
                        If OL Then
                            ' Ordered items are numbered 1., 2. and so on from OLcounter, and
                            ' other items get a fixed marker character; either way two is added to
                            ' the column count for the marker.
                            OLcounter = OLcounter + 1
                            strPlainText = strPlainText & OLcounter & ". "
                            PrevConsecutiveSpaceCount = PrevConsecutiveSpaceCount + 2
                        Else
                            strPlainText = strPlainText & Chr(149) & " "
                            PrevConsecutiveSpaceCount = PrevConsecutiveSpaceCount + 2

                        End If
                    End If
                Else
                    ' check to see if the stuff in between has to be excluded
                    If Left$(RemoveAllSpaces(strTagName), 7) = "/SCRIPT" Then
                        ' The /SCRIPT test removes spaces first, so '/ SCRIPT' also ends the
                        ' script.
                        inScript = False
                    End If

                    ' handle appropriately the ending tags
                    ' these tags are encased as </blah> i.e. with a '/' on the first character
                    ' The end tags use Left(tag,3) because all end-tags consist of 3 chars, </P> </TR> </OL></UL> </LI> etc.
                    If blockquote Then
                        ' End-list tags are handled only after body text has appeared; spaces are
                        ' removed and the first three characters compared, so '/OL' and '/ UL'
                        ' both match. Closing a list adds a blank line unless one was just
                        ' written.
                        Select Case Left$(RemoveAllSpaces(strTagName), 3)
                            ' extract from within these tags by closing off requirements via a flag
                            Case "/OL"
                                OL = False
                                If Not AllowLineBreak Then
                                    strPlainText = strPlainText & vbCrLf & vbCrLf
                                    PrevConsecutiveSpaceCount = 0
                                    AllowLineBreak = True
                                End If
                                ' Numbering restarts for the next ordered list.
                                OLcounter = 0

                            Case "/UL"
                                UL = False
                                If Not AllowLineBreak Then
                                    strPlainText = strPlainText & vbCrLf & vbCrLf
                                    PrevConsecutiveSpaceCount = 0
                                    AllowLineBreak = True
                                End If

                        End Select
                    End If
                End If

            Else
                ' if parsebody is TRUE then this will let the character values through
                ' e.g. once <body is found this routine will then strip
                ' all HTML tags out

                ' FIRST we need to extract inner text
                ' Example <somecode>inner text</somecode>

                char1 = Mid$(HTMLString, counter, 1)

                ' Characters outside tags reach the output only after BODY has been seen; before
                ' that they are dropped.
                If parsebody Then

                    If char1 <> "<" Then
                        If char1 = " " Then
                            ' space out the text
                            If Not spaceflag Then
                                If Not discardText And Not inScript Then
                                    strPlainText = strPlainText & char1
                                End If
                                spaceflag = True
                                PrevConsecutiveSpaceCount = PrevConsecutiveSpaceCount + 1
                                ' this part splits paragraphs into managable lines

                                If PrevConsecutiveSpaceCount >= 75 Then
                                    strPlainText = strPlainText & vbCrLf
                                    PrevConsecutiveSpaceCount = 0
                                End If
                            End If
                        Else
                            ' handle HTML dashed <--comments go here-->
                            If char1 = "-" Then

                                ' Outside a discarded comment, a dash is handled only after ordinary
                                ' text has been seen; before that it is dropped. When a comment is
                                ' being discarded, the scan looks for the first ">" where the
                                ' collected text, with spaces removed, ends in "-->" (for example
                                ' "-- >"). Otherwise the dash is output as text.
                                If blockquote Or discardText Then
                                    If discardText Then
                                        HTMLCode = ""
                                        tagstart = counter

                                        ' i counts the characters stepped over after the first
                                        ' dash, so counter can later be advanced onto the closing
                                        ' '>'.
                                        Dim i As Long
                                        i = 0
                                        ' attempt to extract the comment
                                        Do
                                            HTMLCode = HTMLCode & Mid$(HTMLString, tagstart, 1)
                                            If Mid$(HTMLString, tagstart, 1) = ">" Then
                                                strCodeText = RemoveAllSpaces(HTMLCode)
                                                If Right(strCodeText, 3) = "-->" Then
                                                    discardText = False
                                                    Exit Do
                                                End If
                                            End If
                                            ' If no closing '-->' is found, the conversion ends at
                                            ' the last character.
                                            If tagstart = LenHTML Then Exit For
                                            tagstart = tagstart + 1
                                            i = i + 1
                                        Loop

                                        ' Moving counter onto the '>' makes the next iteration
                                        ' start after the comment. Example: for '-- >' starting at
                                        ' position c, i ends at 3 and counter becomes c+3.
                                        If tagstart < LenHTML Then counter = counter + i

                                    Else
                                        spaceflag = False
                                        strPlainText = strPlainText & char1
                                        linebreak = False
                                        AllowLineBreak = False
                                        PrevConsecutiveSpaceCount = PrevConsecutiveSpaceCount + 1
                                    End If
                                End If

                            Else

                                ' translate HTML codes e.g. &amp; to &

                                If char1 = "&" Then
                                    ' A ';' must appear within the next seven characters, and
                                    ' before any other '&', for the text to be treated as a
                                    ' reference; otherwise the '&' is written literally. Example:
                                    ' '&amp;' finds ';' four characters ahead, while 'AT&T rates'
                                    ' has none and stays as typed.
                                    HTMLCode = ""
                                    blnRevertATSigns = False

                                    ' step 1 look for ; characters between limit
                                    For tagstart = counter + 1 To counter + 7
                                        HTMLCode = Mid$(HTMLString, tagstart, 1)
                                        If HTMLCode = ";" Then
                                            blnRevertATSigns = True
                                            Exit For
                                        ElseIf HTMLCode = "&" Then
                                            ' deal with nested HTML ampersand properties
                                            blnRevertATSigns = False
                                            Exit For
                                        End If
                                    Next

                                    If blnRevertATSigns = True Then
                                        ' skip past the ampersand code up to the ;
                                        strCodeText = ""
                                        ' Collect the name between '&' and ';'; counter ends on
                                        ' the ';', so the For increment resumes after the
                                        ' reference.
                                        counter = counter + 1
                                        Do
                                            char1 = Mid$(HTMLString, counter, 1)
                                            If char1 = ";" Then
                                                Exit Do
                                            End If
                                            strCodeText = strCodeText & char1
                                            counter = counter + 1
                                        Loop

                                        ' The reference is consumed even while output is
                                        ' suppressed; only writing its translation is gated.
                                        If Not discardText And Not inScript Then
                                            ' step 3 translate HTML codes here
                                            innerstring = HTMLSpecChar2ASCII(strCodeText)

                                            ' The column count grows by the length of the
                                            ' translation, which is zero for names
                                            ' HTMLSpecChar2ASCII does not list.
                                            strPlainText = strPlainText & innerstring
                                            spaceflag = False
                                            linebreak = False
                                            AllowLineBreak = False
                                            PrevConsecutiveSpaceCount = PrevConsecutiveSpaceCount + Len(innerstring)
                                        End If
                                    Else
                                        ' the ampersand remains inside the text
                                        ' since no terminating ; characters exist between the string
                                        If Not discardText And Not inScript Then
                                            strPlainText = strPlainText & char1
                                            spaceflag = False
                                            linebreak = False
                                            AllowLineBreak = False
                                            PrevConsecutiveSpaceCount = PrevConsecutiveSpaceCount + 1
                                        End If
                                    End If
                                Else
                                    ' Any other character marks that body text has been met, even
                                    ' if it is not written.
                                    blockquote = True

                                    ' if previous character was unknown then replace with space 32
                                    If Asc(char1) < 31 Then
                                        If Not spaceflag Then
                                            If Not discardText And Not inScript Then
                                                strPlainText = strPlainText & Chr(32)
                                            End If
                                            PrevConsecutiveSpaceCount = PrevConsecutiveSpaceCount + 1
                                            spaceflag = True
                                            If PrevConsecutiveSpaceCount >= 75 Then
                                                strPlainText = strPlainText & vbCrLf
                                                PrevConsecutiveSpaceCount = 0
                                            End If
                                        End If
                                    Else
                                        ' condition to strip out the others.
                                        ' only display those character ranges greater than ascii 31
                                        If Not discardText And Not inScript And Asc(char1) > 31 Then
                                            strPlainText = strPlainText & char1
                                            spaceflag = False
                                            linebreak = False
                                            AllowLineBreak = False
                                            PrevConsecutiveSpaceCount = PrevConsecutiveSpaceCount + 1
                                        End If
                                    End If
                                End If

                            End If

                        End If
                    Else
                        If Not discardText And Not inScript Then
                            counter = counter - 1
                            strTagName = ""
                            innerstring = ""
                        End If
                    End If
                End If
            End If
        Next

        ' return the plain text back to the routine
        HTML2Text = strPlainText

        Exit Function

HTML2Text_Error:
        ' On any error the function exits with the empty string assigned at the start; when
        ' GlobalVariables.bolOnErrorResumeNext is set, the error mode is switched before leaving.
        If GlobalVariables.bolOnErrorResumeNext Then
            On Error Resume Next
        End If

        Exit Function
    End Function

    Private Function BinaryEqualityTest(String1 As String, String2 As String) As Boolean
        ' True only when both strings match exactly, case included, because StrComp with
        ' vbBinaryCompare compares character codes.
        BinaryEqualityTest = (StrComp(String1, String2, vbBinaryCompare) = 0)
    End Function

    Private Function HTMLSpecChar2ASCII(HTMLCode As String) As String
        ' Translates the text found between '&' and ';' into a character. Lowercasing lets names
        ' match in any case, and the unchanged input is then compared with its lowercase form to
        ' choose between the two codes given for accented letters.
        Dim strOutput As String

        HTMLSpecChar2ASCII = ""
        strOutput = ""
        strOutput = LCase(HTMLCode)
        ' A leading '#' marks a numeric reference: '#65' becomes '65' and is passed to Chr, while
        ' any value above 255 yields an empty string.
        If Left(strOutput, 1) = "#" Then strOutput = Mid(strOutput, 2)
        If IsNumeric(strOutput) Then
            ' some bullets returned by the search engine sites are unknown &#908; types
            If Val(strOutput) > 255 Then
                HTMLSpecChar2ASCII = ""
            Else
                HTMLSpecChar2ASCII = Chr(Val(strOutput))
            End If

        Else ' not a # extract

            ' A name not listed here leaves the empty result set at the start, so unknown
            ' references vanish from the output.
            Select Case strOutput
                Case "quot"
                    HTMLSpecChar2ASCII = ""
                Case "amp"
                    HTMLSpecChar2ASCII = "&"
                Case "lt"
                    HTMLSpecChar2ASCII = "<"
                Case "gt"
                    HTMLSpecChar2ASCII = ">"
                Case "nbsp"
                    HTMLSpecChar2ASCII = Chr(160)
                Case "iexcl"
                    HTMLSpecChar2ASCII = Chr(161)
                Case "cent"
                    HTMLSpecChar2ASCII = Chr(162)
                Case "pound"
                    HTMLSpecChar2ASCII = Chr(163)
                Case "curren"
                    HTMLSpecChar2ASCII = Chr(164)
                Case "yen"
                    HTMLSpecChar2ASCII = Chr(165)
                Case "brvbar"
                    HTMLSpecChar2ASCII = Chr(166)
                Case "sect"
                    HTMLSpecChar2ASCII = Chr(167)
                Case "uml"
                    HTMLSpecChar2ASCII = Chr(168)
                Case "copy"
                    HTMLSpecChar2ASCII = Chr(169)
                Case "ordf"
                    HTMLSpecChar2ASCII = Chr(170)
                Case "laquo"
                    HTMLSpecChar2ASCII = Chr(171)
                Case "not"
                    HTMLSpecChar2ASCII = Chr(172)
                Case "shy"
                    HTMLSpecChar2ASCII = Chr(173)
                Case "reg"
                    HTMLSpecChar2ASCII = Chr(174)
                Case "macr"
                    HTMLSpecChar2ASCII = Chr(175)
                Case "deg"
                    HTMLSpecChar2ASCII = Chr(176)
                Case "plusmn"
                    HTMLSpecChar2ASCII = Chr(177)
                Case "sup2"
                    HTMLSpecChar2ASCII = Chr(178)
                Case "sup3"
                    HTMLSpecChar2ASCII = Chr(179)
                Case "acute"
                    HTMLSpecChar2ASCII = Chr(180)
                Case "micro"
                    HTMLSpecChar2ASCII = Chr(181)
                Case "para"
                    HTMLSpecChar2ASCII = Chr(182)
                Case "middot"
                    HTMLSpecChar2ASCII = Chr(183)
                Case "cedil"
                    HTMLSpecChar2ASCII = Chr(184)
                Case "sup1"
                    HTMLSpecChar2ASCII = Chr(185)
                Case "ordm"
                    HTMLSpecChar2ASCII = Chr(186)
                Case "raquo"
                    HTMLSpecChar2ASCII = Chr(187)
                Case "frac14"
                    HTMLSpecChar2ASCII = Chr(188)
                Case "frac12"
                    HTMLSpecChar2ASCII = Chr(189)
                Case "frac34"
                    HTMLSpecChar2ASCII = Chr(190)
                Case "iquest"
                    HTMLSpecChar2ASCII = Chr(191)
                Case "agrave"
                    ' Each accented letter returns the first code when the name was written in
                    ' lowercase and the second when it was not. Example: 'agrave' equals its
                    ' lowercase form and gives Chr(224), while 'Agrave' does not and gives
                    ' Chr(192).
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(224), Chr(192))
                Case "aacute"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(225), Chr(193))
                Case "acirc"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(226), Chr(194))
                Case "atilde"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(227), Chr(195))
                Case "auml"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(228), Chr(196))
                Case "aring"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(229), Chr(197))
                Case "aelig"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(230), Chr(198))
                Case "ccedil"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(231), Chr(199))
                Case "egrave"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(232), Chr(200))
                Case "eacute"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(233), Chr(201))
                Case "ecirc"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(234), Chr(202))
                Case "euml"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(235), Chr(203))
                Case "igrave"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(236), Chr(204))
                Case "iacute"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(237), Chr(205))
                Case "icirc"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(238), Chr(206))
                Case "iuml"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(239), Chr(207))
                Case "eth"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(240), Chr(208))
                Case "ntilde"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(241), Chr(209))
                Case "ograve"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(242), Chr(210))
                Case "oacute"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(243), Chr(211))
                Case "ocirc"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(244), Chr(212))
                Case "otilde"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(245), Chr(213))
                Case "ouml"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(246), Chr(214))
                Case "times"
                    HTMLSpecChar2ASCII = Chr(215)
                Case "oslash"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(248), Chr(216))
                Case "ugrave"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(249), Chr(217))
                Case "uacute"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(250), Chr(218))
                Case "ucirc"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(251), Chr(219))
                Case "uuml"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(252), Chr(220))
                Case "yacute"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(253), Chr(221))
                Case "thorn"
                    HTMLSpecChar2ASCII = IIf(BinaryEqualityTest(strOutput, HTMLCode), Chr(254), Chr(222))
                Case "szlig"
                    HTMLSpecChar2ASCII = Chr(223)
                Case "divide"
                    HTMLSpecChar2ASCII = Chr(247)
                Case "yuml"
                    HTMLSpecChar2ASCII = Chr(255)

            End Select
        End If
    End Function


    ' function removes all spaces from the argument

    Private Function RemoveAllSpaces(InputString As String) As String

        Dim inputlen As String
        inputlen = Len(InputString)
        ' The result starts as a copy of the input, and the Mid$ statement overwrites it from the
        ' left with each non-space character. Example: '/ TR' is rewritten to '/TRR' and then cut
        ' to '/TR'. Only the space character is removed, not tabs or line breaks.
        RemoveAllSpaces = InputString

        Dim counter As Long
        Dim newcounter As Long
        Dim char1 As String

        newcounter = 1
        For counter = 1 To inputlen
            char1 = Mid$(InputString, counter, 1)
            If char1 <> " " Then
                Mid$(RemoveAllSpaces, newcounter, 1) = char1
                newcounter = newcounter + 1
            End If
        Next counter

        ' newcounter - 1 is the number of characters kept; input made only of spaces, or empty
        ' input, returns the empty string.
        If newcounter > 1 Then
            RemoveAllSpaces = Left(RemoveAllSpaces, newcounter - 1)
        Else
            RemoveAllSpaces = ""
        End If
    End Function

End Module
