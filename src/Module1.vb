''' <summary>
''' Holds the shared state and string helpers used to load a source file into numbered line arrays
''' and to classify and pick apart each of its lines. ReadFileIntoMemory fills straryOriginalLines
''' and straryLines from index 1. FindStatementType classifies the line in strC, looking at its
''' successor in strNextLine. It blanks quoted text through strRemoveQuotesFrom and gets operator
''' positions from intFindOperator and the straryOperators table. FindNextVariable pulls identifiers
''' out of a line one at a time, rejecting names that FindInMethListbox finds among the listed
''' methods of the class that blnThisLineIsClassDeclaration recorded in strClassDec. All
''' coordination runs through the public fields, so strQ, strQQ, the operator table,
''' strPrintDebugMethod and lngLineCountLimit have to be filled before these routines run.
''' </summary>
Module Module1

    ''' <summary>
    ''' Both arrays receive the same text in ReadFileIntoMemory, stored from index 1 up to
    ''' lngSourcefileLinecount; index 0 is not written by the code here.
    ''' </summary>
    Public straryOriginalLines(100000) As String
    Public straryLines(100000) As String

    ''' <summary>
    ''' Number of lines read so far, which is also the highest filled index of the line arrays.
    ''' </summary>
    Public lngSourcefileLinecount As Integer
    Public lngSourcefileLinecountMyPrint As Integer
    ''' <summary>
    ''' ReadFileIntoMemory aborts when the count equals this value, so it has to be set before
    ''' reading and kept at or below the 100000 bound of the line arrays.
    ''' </summary>
    Public lngLineCountLimit As Integer
    ''' <summary>
    ''' Count of read lines that contain strPrintDebugMethod, excluding lines whose trimmed text
    ''' starts with "def "; reset at the start of each read.
    ''' </summary>
    Public lngDebugLinesInSourceFile As Integer

    ''' <summary>
    ''' Set by FindStatementType when strC holds two "|" characters; cleared at the start of each
    ''' FindStatementType call.
    ''' </summary>
    Public blnHasIteratorSymbols As Boolean
    Public blnMethodsHaveBeenSelected As Boolean
    Public blnBreakpointsHaveBeenSelected As Boolean
    Public blnBlockOfComments As Boolean
    ''' <summary>
    ''' Set when the quote-blanked line has a "?" followed by two colons spaced more than three
    ''' characters apart; the positions are kept in intTernary1 to intTernary3.
    ''' </summary>
    Public blnIsTernaryIfStatement As Boolean
    ''' <summary>
    ''' Set when strNextLine starts with "#NODEBUGPLEASE" in any letter case; FindStatementType
    ''' leaves it unchanged when it exits before that test.
    ''' </summary>
    Public blnNoDebugMethod As Boolean

    Public intMethodsSelectedCount As Short

    Public intBreakpointsCount As Short


    Public strQ As String 'single quote
    Public strQQ As String 'Double quote
    ''' <summary>
    ''' Start and length of the operator found by intFindOperator; FindStatementType resets both to
    ''' 0 before classifying, and for an if line with no operator the position is moved past the end
    ''' of strC.
    ''' </summary>
    Public intOperatorPosition As Short
    Public intOperatorLength As Short

    ''' <summary>
    ''' Scratch positions shared by FindStatementType and strRemoveQuotesFrom; any call to
    ''' strRemoveQuotesFrom overwrites them, so FindStatementType reads them only after its own
    ''' quote-removal call.
    ''' </summary>
    Public intPosition As Short
    Public intPosition2 As Short

    Public intOutFileNumber As Short
    ''' <summary>
    ''' The line FindStatementType classifies; several procedures here declare a local strC that
    ''' hides this field.
    ''' </summary>
    Public strC As String

    ''' <summary>
    ''' 1-based operator table searched in order by intFindOperator; the first entry found anywhere
    ''' in the line wins, so longer operators have to come before their prefixes, e.g. "==" before
    ''' "=", or "a == b" reports "=" with length 1.
    ''' </summary>
    Public straryOperators(100) As String
    Public intOperatorCount As Short
    Public strTypeToSelect As String
    ''' <summary>
    ''' Line after strC, read by FindStatementType for the #NODEBUGPLEASE marker.
    ''' </summary>
    Public strNextLine As String
    Public blnIsIfStatement As Boolean
    Public blnIsAssignmentStatement As Boolean
    Public blnIsMethodDefinition As Boolean
    Public blnIsWhileStatement As Boolean
    Public blnIsCaseStatement As Boolean
    Public strarySelectedMethods(1000) As String
    Public strUniversalPath As String
    Public strFilename As String
    Public strFilenameOut As String
    Public strAppTitle As String
    Public straryBreakpoints(1000) As String
    Public strFilenameB4 As String
    ''' <summary>
    ''' Class name taken from the last "class " line seen; FindInMethListbox only matches list
    ''' entries carrying this class.
    ''' </summary>
    Public strClassDec As String


    ''' <summary>
    ''' Scratch halves used while strRemoveQuotesFrom rebuilds a string around a blanked quote pair.
    ''' </summary>
    Public strLeft As String
    Public strRight As String
    ''' <summary>
    ''' Text searched for by ReadFileIntoMemory when counting debug lines.
    ''' </summary>
    Public strPrintDebugMethod As String
    Public strHere As String

    ''' <summary>
    ''' strRemoveQuotesFrom declares its own local istop, so its loop counter never touches this
    ''' field.
    ''' </summary>
    Public istop As Short

    ''' <summary>
    ''' Result of GetEndOfElement: count of leading identifier characters, or 999 when the text is
    ''' empty or made only of identifier characters.
    ''' </summary>
    Public intEndOfElement As Short
    ''' <summary>
    ''' Start of the name FindNextVariable returned, counted in strX as passed to that call; an
    ''' aborted scan leaves the previous value.
    ''' </summary>
    Public intLocVarStartsAtChar As Short
    ''' <summary>
    ''' Set to 5 by strRemoveQuotesFrom on an unbalanced quote when pairs are required, and reset to
    ''' 0 at the start of each of its calls; callers test it right after calling.
    ''' </summary>
    Public intErrCode As Short
    Private Const C_VARS_PER_SIDE_MAX As Short = 50

    ''' <summary>
    ''' Positions of the "?", of the first ":" and of the next ":" after it, as found by the ternary
    ''' test in FindStatementType.
    ''' </summary>
    Public intTernary1 As Short
    Public intTernary2 As Short
    Public intTernary3 As Short

    Public straryLinesdbfrMyPrint(1000) As String
    ''' <summary>
    ''' Set for lines of the form Class/def name: the class part keeps its trailing "/", the method
    ''' part is everything after "def ".
    ''' </summary>
    Public strClassFound As String
    Public strMethodFound As String

    ''' <summary>
    ''' Returns True when the trimmed line starts with "class " and stores the following name in
    ''' strClassDec, cut at the first non-identifier character: "class Foo &lt; Bar" gives "Foo". If
    ''' the name runs to the end, GetEndOfElement leaves 999 and Left keeps the whole rest; an empty
    ''' rest gives an empty name. On other lines strClassDec is left alone.
    ''' </summary>
    Function blnThisLineIsClassDeclaration(ByVal strX As String) As Boolean

        Dim strStringTotrim As String = ""
        If Left(Trim(strX), 6) = "class " Then
            blnThisLineIsClassDeclaration = True
            strStringTotrim = Mid(Trim(strX), 7)
            GetEndOfElement(strStringTotrim)
            strClassDec = Left(strStringTotrim, intEndOfElement)

        Else
            blnThisLineIsClassDeclaration = False
        End If
    End Function


    ''' <summary>
    ''' Classifies strC by raising flags in a fixed order of checks; the if, elsif, while, case,
    ''' no-debug and iterator branches exit, so a line matching an earlier test never reaches the
    ''' later ones. A method definition does not exit, so it can also be flagged as iterator or
    ''' assignment.
    ''' </summary>
    Sub FindStatementType()
        Dim strX As String = ""
        blnIsWhileStatement = False
        blnIsCaseStatement = False
        blnHasIteratorSymbols = False
        blnIsMethodDefinition = False
        blnIsIfStatement = False
        blnIsTernaryIfStatement = False

        blnIsAssignmentStatement = False
        intOperatorPosition = 0
        intOperatorLength = 0
        ' Quoted text is blanked before the ternary test so a "?" or ":" inside a string is not
        ' counted; on an unbalanced quote the sub leaves with all flags cleared.
        strX = strRemoveQuotesFrom(strC, True)
        If intErrCode = 5 Then
            Exit Sub
        End If

        ' A ternary needs a "?", a ":" more than three characters after it, and a second ":" more
        ' than three after the first; the first ":" becomes "~" in the local copy only so InStr
        ' can find the second. Example "c ? abcd : efgh : x": "?" at 3, ":" at 10 (10 > 6), next
        ' ":" at 17 (17 > 13), so the flag is set.
        intTernary1 = InStr(strX, "?")
        If intTernary1 > 0 Then
            intTernary2 = InStr(strX, ":")
            If intTernary2 > intTernary1 + 3 Then
                strX = Replace(strX, ":", "~", 1, 1)
                intTernary3 = InStr(strX, ":")
                If intTernary3 > intTernary2 + 3 Then
                    blnIsTernaryIfStatement = True
                End If
            End If
        End If

        ' Any trimmed line starting with "if" leaves through this branch flagged as an if: a
        ' following space or "(" is the expected form, anything else (e.g. "iffy = 1") first shows
        ' a warning.
        If Left(Trim(strC), 2) = "if" Then
            strX = Mid(Trim(strC), 3)
            If Left(strX, 1) = " " Then
                blnIsIfStatement = True
            End If

            If Left(Trim(strX), 1) = "(" Then
                blnIsIfStatement = True
            End If
            If blnIsIfStatement Then
                intOperatorPosition = intFindOperator(strC)
                If intOperatorPosition = 0 Then
                    ' Nothing from the operator table occurs, so the position is set one past the
                    ' end of strC, e.g. 9 for the 8-character "if ready".
                    intOperatorPosition = Len(strC) + 1
                End If

                Exit Sub
            Else
                MsgBox("ERROR-IF STATEMENT LOOKS SUSPICIOUS IN " & vbCrLf & strC, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, strAppTitle)
                blnIsIfStatement = True 'just to show something is happening, as every line requires a statement!!!
                ' In the warning case a zero result is kept, so intOperatorPosition can stay 0.
                intOperatorPosition = intFindOperator(strC)
                Exit Sub
            End If
        End If

        ' Same test for elsif lines; when no operator is found the position becomes Len(strC), the
        ' index of the last character.
        If Left(Trim(strC), 5) = "elsif" Then
            strX = Mid(Trim(strC), 6)
            If Left(strX, 1) = " " Then
                blnIsIfStatement = True
            End If

            If Left(Trim(strX), 1) = "(" Then
                blnIsIfStatement = True
            End If

            If blnIsIfStatement Then
                intOperatorPosition = intFindOperator(strC)
                If intOperatorPosition = 0 Then
                    intOperatorPosition = Len(strC)
                End If

                Exit Sub
            Else
                MsgBox("ERROR-ELSIF STATEMENT LOOKS SUSPICIOUS IN " & vbCrLf & strC, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, strAppTitle)
                blnIsIfStatement = True 'just to show something is happening, as every line requires a statement!!!
                intOperatorPosition = intFindOperator(strC)
                Exit Sub
            End If
        End If
        ' While and case lines are recognised only with a following space; their operator position
        ' stays 0 when no operator is found.
        If Left(Trim(strC), 6) = "while " Then
            blnIsWhileStatement = True
            intOperatorPosition = intFindOperator(strC)
            Exit Sub
        End If

        If Left(Trim(strC), 5) = "case " Then
            blnIsCaseStatement = True
            intOperatorPosition = intFindOperator(strC)

            Exit Sub
        End If


        ' A method definition is recognised only as Class/def name, with "def " after the first
        ' character and the first "/" directly before it. Example "Foo/def bar(x)": "def " at 5
        ' and "/" at 4, so strClassFound = "Foo/" and strMethodFound = "bar(x)". A line starting
        ' with "def " is not matched here.
        intPosition = InStr(Trim(strC), "def ")
        If intPosition > 1 Then
            intPosition2 = InStr(Trim(strC), "/")
            If intPosition2 = intPosition - 1 Then
                strClassFound = Left(Trim(strC), intPosition2)
                strMethodFound = Mid(Trim(strC), intPosition + 4)
                blnIsMethodDefinition = True
            End If
        End If

        ' Exits for lines followed by the marker, so neither the iterator nor the assignment flag
        ' is set for them.
        If UCase(Left(Trim(strNextLine), 14)) = "#NODEBUGPLEASE" Then
            blnNoDebugMethod = True
            Exit Sub
        Else
            blnNoDebugMethod = False
        End If

        'Test if it is a procedure call
        intPosition = InStr(strC, ".mth")
        ' Two "|" characters anywhere in strC, the second after the first, mark iterator symbols.
        intPosition = InStr(strC, "|")
        If intPosition > 0 Then
            intPosition2 = InStr(intPosition + 1, strC, "|", CompareMethod.Text)
            If intPosition2 > 0 Then
                blnHasIteratorSymbols = True

                Exit Sub
            End If
        End If

        ' Checked last and on the raw line: any "=" sets the assignment flag, and no operator
        ' position is recorded.
        intPosition = InStr(strC, "=")
        If intPosition > 0 Then
            blnIsAssignmentStatement = True
        End If
    End Sub

    ''' <summary>
    ''' Tries each operator in table order and returns the position of the first one present
    ''' anywhere in strX, not the leftmost operator of the line; on a hit it also sets
    ''' intOperatorPosition and intOperatorLength. With operators {"==", "="}, "if a == b" returns 6
    ''' with length 2. Returns 0 when nothing matches or the table is empty, leaving both fields
    ''' untouched.
    ''' </summary>
    Function intFindOperator(ByVal strX As String) As Short
        Dim intCycle As Short
        Dim strOper As String = ""
        Dim intPos As Short
        For intCycle = 1 To intOperatorCount
            strOper = straryOperators(intCycle)
            intPos = InStr(strX, strOper)
            If intPos > 0 Then
                intOperatorPosition = intPos
                intOperatorLength = Len(strOper)
                Exit For
            End If
        Next
        intFindOperator = intPos
    End Function

    ''' <summary>
    ''' Pulls the next name out of strX and shortens strX, so repeated calls walk along the line
    ''' until strX comes back empty. Example "x + y": the first call returns "x" and leaves " + y",
    ''' the second returns "y" and leaves "". Digits count as name characters, so "x + 3" yields "3"
    ''' on the second call.
    ''' </summary>
    Public Sub FindNextVariable(ByRef strX As String, ByRef strNextVar As String)

        Dim blnIswithinvariable As Boolean
        Dim intStartPos As Short
        Dim intEndPos As Short
        Dim intPos As Short
        Dim strC As String = ""

        blnIswithinvariable = False
        strNextVar = ""

        Dim intLenX As Short
        intLenX = Len(strX)
        If intLenX < 1 Then
            GoTo FixAndExit
        End If

        Dim blnVarFound As Boolean
        intStartPos = 0
        intEndPos = 0

        For intPos = 1 To intLenX

            strC = Mid(strX, intPos, 1)

            ' Meeting ":", ".", a quote, "[", "]" or "~" before a name has been completed aborts
            ' the whole call, so "a.b" or "h[k]" gives no name and empties strX, which ends a
            ' caller's walk.
            If strC = ":" Then
                GoTo Abort_Getnext
            End If

            If strC = "." Then
                GoTo Abort_Getnext
            End If

            If strC = strQ Then
                GoTo Abort_Getnext
            End If

            If strC = strQQ Then
                GoTo Abort_Getnext
            End If

            If strC = "[" Then
                GoTo Abort_Getnext
            End If

            If strC = "]" Then
                GoTo Abort_Getnext
            End If

            If strC = "~" Then
                GoTo Abort_Getnext
            End If

            If blnIsVarChar(strC) Then
                If Not blnIswithinvariable Then
                    blnIswithinvariable = True
                    intStartPos = intPos
                End If
            Else
                If blnIswithinvariable Then
                    intEndPos = intPos - 1
                    blnVarFound = False
                    If blnVarFound Then
                        GoTo Abort_Getnext
                    End If

                    strNextVar = Mid(strX, intStartPos, intEndPos - intStartPos + 1)
                    Dim intIdx As Short
                    ' A name matching a listed method of the current class is not treated as a
                    ' variable: the call aborts and empties strX like the characters above.
                    FindInMethListbox(strNextVar, intIdx)
                    If intIdx <> -1 Then
                        GoTo Abort_Getnext
                    End If

                    ' strX keeps the character that ended the name, so the next call starts
                    ' scanning there.
                    strX = Mid(strX, intEndPos + 1)

                    GoTo FixAndExit
                End If
            End If
        Next intPos
        ' The name runs to the end of the string: it is taken whole and nothing remains.
        If intStartPos > 0 And intEndPos = 0 Then
            strNextVar = Mid(strX, intStartPos)
            Dim intIdx As Short
            FindInMethListbox(strNextVar, intIdx)
            If intIdx <> -1 Then
                GoTo Abort_Getnext
            End If
            strX = ""
        End If
        ' No name character at all: both outputs come back empty.
        If intStartPos < 1 Then
            strX = ""
            strNextVar = ""
        End If

FixAndExit:
        intLocVarStartsAtChar = intStartPos
        If blnVarFound Then
            intLocVarStartsAtChar = 0
            strNextVar = ""
        End If

        strNextVar = strRemoveLeading(strNextVar, "[")
        strNextVar = strRemoveLeading(strNextVar, "]")
        strNextVar = strRemoveLeading(strNextVar, ",")
        strNextVar = strRemoveTrailing(strNextVar, "[")
        strNextVar = strRemoveTrailing(strNextVar, ",")
        Exit Sub
Abort_Getnext:
        ' Abort path: clears both outputs and does not update intLocVarStartsAtChar.
        strX = ""
        strNextVar = ""
    End Sub

    ''' <summary>
    ''' Returns True for letters, digits, "_", "@" and "$", and False for an empty string, a space
    ''' and any other character. The explicit cases run first; the range tests below then reject
    ''' everything below "0", between "9" and "A", between "Z" and "a" and above "z", so whatever
    ''' reaches the end is a digit.
    ''' </summary>
    Function blnIsVarChar(ByVal strChar As String) As Boolean
        blnIsVarChar = False
        Dim intLenX As Short
        intLenX = Len(strChar)
        If intLenX = 0 Then Exit Function
        If strChar >= "a" Then
            If strChar <= "z" Then
                blnIsVarChar = True
                Exit Function
            End If
        End If

        If strChar >= "A" Then
            If strChar <= "Z" Then
                blnIsVarChar = True
                Exit Function
            End If
        End If
        If strChar = " " Then
            Exit Function
        End If

        If strChar = "_" Then blnIsVarChar = True : Exit Function
        If strChar = "." Then blnIsVarChar = False : Exit Function
        If strChar = "@" Then blnIsVarChar = True : Exit Function
        If strChar = "$" Then blnIsVarChar = True : Exit Function
        If strChar = "[" Then blnIsVarChar = False : Exit Function
        If strChar = "," Then blnIsVarChar = False : Exit Function
        If strChar = "]" Then blnIsVarChar = False : Exit Function
        If strChar < "0" Then
            Exit Function
        End If
        If strChar > "9" Then
            If strChar < "A" Then
                Exit Function
            End If
        End If
        If strChar > "Z" Then
            If strChar < "a" Then
                Exit Function
            End If
        End If
        If strChar > "z" Then Exit Function
        blnIsVarChar = True
    End Function
    ''' <summary>
    ''' Stores in intEndOfElement the count of leading name characters of strX: "Foo&lt;Bar" gives
    ''' 3, " Foo" gives 0. The 999 set first stays when strX is empty or consists only of name
    ''' characters, so callers using Left(x, intEndOfElement) get the whole text in that case.
    ''' </summary>
    Sub GetEndOfElement(ByVal strX As String)
        Dim intEndPos As Short
        Dim intPos As Short
        Dim strC As String = ""
        Dim blnValidVarChar As Boolean
        intEndOfElement = 999

        intEndPos = Len(strX)
        If intEndPos = 0 Then Exit Sub

        For intPos = 1 To intEndPos
            strC = Mid(strX, intPos, 1)

            blnValidVarChar = blnIsVarChar(strC)

            If Not blnValidVarChar Then
                intEndOfElement = intPos - 1
                Exit For
            End If

        Next intPos
    End Sub


    ''' <summary>
    ''' Blanks quoted text while keeping the length, so positions in the result match the input:
    ''' each quote pair becomes "Q" (double) or "q" (single) and the text between becomes spaces.
    ''' Example x = "ab" + 'c' becomes x = Q  Q + q q in one pass, and the next pass, finding
    ''' nothing, returns it. With blnMustHavePairs an unmatched quote shows a message, sets
    ''' intErrCode to 5 and returns an empty string; without it a lone quote just becomes its
    ''' marker.
    ''' </summary>
    Function strRemoveQuotesFrom(ByVal strW As String, ByVal blnMustHavePairs As Boolean) As String

        Dim strOri As String = ""
        Dim strSub As String = ""
        Dim strQ1 As String = ""
        Dim strQ2 As String = ""
        Dim blnIsOK As Boolean
        Dim intLen As Short
        Dim istop As Short
        Dim blnIsValidSingleQuote As Boolean
        Dim strX As String = ""
        Dim strXorig As String = ""

        Dim blnIsValidDoubleQuote As Boolean

        strRemoveQuotesFrom = ""
        strX = strW
        strOri = strX
        istop = 0
        intErrCode = 0

        Do
            ' Each productive pass converts at least one quote pair, so 30000 passes mean no
            ' progress is being made; mStop then ends the application.
            istop = istop + 1
            If istop > 30000 Then
                MsgBox("ENDLESS LOOP 8", MsgBoxStyle.Critical, strAppTitle)
                mStop()

            End If
            blnIsOK = False

            'doublequoted strings
            intPosition = InStr(strX, strQQ)

            ' A backslash right before the first double quote skips double-quote pairing for this
            ' pass, and because the same quote is checked again on every later pass, that line's
            ' double quotes are left alone.
            blnIsValidDoubleQuote = True
            If intPosition > 1 Then
                If Mid(strX, intPosition - 1, 1) = "\" Then
                    blnIsValidDoubleQuote = False
                End If
            End If

            strXorig = strX

            ' A double quote wrapped in single quotes, or a single quote wrapped in double quotes,
            ' is replaced by the three-character marker qQq or QqQ before pairing, so such a
            ' one-character literal is not read as the start of a string and the length stays the
            ' same.
            strQ2 = strQ & strQQ & strQ
            strX = Replace(strX, strQ2, "qQq")
            ' Replace already handles every occurrence; the loop repeats it until the text stops
            ' changing, which also leaves strXorig equal to strX for the change test after the
            ' second replacement.
            If strX <> strXorig Then
                Do While strX <> strXorig
                    strXorig = strX
                    strX = Replace(strX, strQ2, "qQq")
                Loop
            End If

            strQ1 = strQQ & strQ & strQQ
            strX = Replace(strX, strQ1, "QqQ")
            If strX <> strXorig Then
                Do While strX <> strXorig
                    strXorig = strX
                    strX = Replace(strX, strQ1, "QqQ")
                Loop
            End If

            intPosition = InStr(strX, strQQ)
            ' The opening and closing quotes become "Q" and the gap is refilled with the same
            ' number of spaces, keeping every index stable.
            If intPosition > 0 And blnIsValidDoubleQuote Then
                Mid(strX, intPosition, 1) = "Q"
                intPosition2 = InStr(strX, strQQ)
                If intPosition2 > 0 Then
                    Mid(strX, intPosition2, 1) = "Q"
                    strLeft = Left(strX, intPosition)
                    strRight = Mid(strX, intPosition2)
                    intLen = intPosition2 - intPosition - 1
                    strSub = Replicate(" ", intLen)
                    strX = strLeft & strSub & strRight
                    blnIsOK = True
                Else
                    If blnMustHavePairs Then
                        MsgBox("Unbalanced doublequote character in " & strOri, MsgBoxStyle.Critical, strAppTitle)
                        intErrCode = 5
                        Exit Do
                    End If
                End If
            End If

            'Single quoted strings
            intPosition = InStr(strX, strQ)


            blnIsValidSingleQuote = True
            If intPosition > 1 Then
                If Mid(strX, intPosition - 1, 1) = "\" Then
                    blnIsValidSingleQuote = False
                End If
            End If
            ' Single quotes are paired the same way with the marker "q"; a double pair and a
            ' single pair can both be handled in one pass.
            If intPosition > 0 And blnIsValidSingleQuote Then
                Mid(strX, intPosition, 1) = "q"
                intPosition2 = InStr(strX, strQ)
                If intPosition2 > 0 Then
                    Mid(strX, intPosition2, 1) = "q"
                    strLeft = Left(strX, intPosition)
                    strRight = Mid(strX, intPosition2)
                    intLen = intPosition2 - intPosition - 1
                    strSub = Replicate(" ", intLen)
                    strX = strLeft & strSub & strRight
                    blnIsOK = True

                Else
                    If blnMustHavePairs Then

                        MsgBox("Unbalanced singlequote character in " & strOri, MsgBoxStyle.Critical, strAppTitle)
                        intErrCode = 5
                        Exit Do
                    End If
                End If
            End If
            ' A pass that paired nothing means no valid quote pair is left; only this exit sets
            ' the return value.
            If Not blnIsOK Then
                strRemoveQuotesFrom = strX
                Exit Do
            End If
        Loop
    End Function

    ''' <summary>
    ''' Returns n copies of s; an n of 0 or less gives an empty string.
    ''' </summary>
    Function Replicate(ByVal s As String, ByVal n As Short) As String
        Dim intPos As Short
        Dim strC As String = ""
        Replicate = ""
        strC = ""
        For intPos = 1 To n
            strC = strC & s
        Next
        Replicate = strC
    End Function

    ''' <summary>
    ''' Cuts a trailing "#" comment off strToFix, ignoring "#" inside quotes and in "#{" or "#(".
    ''' Those pairs are first rewritten to "~{" and "~(" in a working copy, but only while the first
    ''' remaining "#" is such a pair, so a plain "#" stops the rewriting. Example puts "#{x}" # hi:
    ''' the "#" at 7 becomes "~" and the "#" at 13 stops the loop; the cut, when made, keeps the
    ''' "~", as in puts "~{x}".
    ''' </summary>
    Sub RemoveInlineCommentFrom(ByRef strToFix As String)
        Dim intPosStart As Short
        Dim blnOk As Boolean
        Dim strSubstring As String = ""
        Dim strToStrip As String = ""

        strToStrip = strToFix
        intPosStart = InStr(strToStrip, "#")
        If intPosStart > 0 Then
            blnOk = True
            Do While blnOk
                If Mid(strToStrip, intPosStart, 2) = "#{" Then
                    Mid(strToStrip, intPosStart, 1) = "~"
                Else
                    blnOk = False
                End If
                intPosStart = InStr(strToStrip, "#")
                If intPosStart = 0 Then
                    blnOk = False
                End If
            Loop
        End If

        intPosStart = InStr(strToStrip, "#")
        If intPosStart > 0 Then
            blnOk = True
            Do While blnOk
                If Mid(strToStrip, intPosStart, 2) = "#(" Then
                    Mid(strToStrip, intPosStart, 1) = "~"
                Else
                    blnOk = False
                End If
                intPosStart = InStr(strToStrip, "#")
                If intPosStart = 0 Then
                    blnOk = False
                End If
            Loop
        End If


        ' Quotes are blanked without requiring pairs, so a "#" inside a string is not taken as a
        ' comment and a lone quote does not stop the strip.
        strSubstring = strRemoveQuotesFrom(strToStrip, False)
        If intErrCode = 5 Then
            Exit Sub
        End If

        ' strRemoveQuotesFrom keeps the length, so the first "#" outside quotes has the same index
        ' in strToStrip, which is the text that gets cut and trimmed.
        intPosStart = InStr(strSubstring, "#")
        If intPosStart > 0 Then
            If Mid(intPosStart, 7) <> strPrintDebugMethod Then
                strToFix = Trim(Left(strToStrip, intPosStart - 1))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reads a text file line by line into straryOriginalLines and straryLines from index 1,
    ''' counting all lines and the lines that mention strPrintDebugMethod. Uses file number 1, so no
    ''' other file may be open under that number while it runs. An open failure or reaching
    ''' lngLineCountLimit ends the application.
    ''' </summary>
    Sub ReadFileIntoMemory(ByVal strReadFileName As String)

        Dim strThisLine As String = ""
        Dim blnUseNextLine As Boolean

        lngDebugLinesInSourceFile = 0

        ' Only the open is guarded; error handling is switched off again right after it.
        On Error GoTo ErrorExit
        FileOpen(1, strReadFileName, OpenMode.Input)
        On Error GoTo 0

        blnUseNextLine = False
        strHere = ""
        lngSourcefileLinecount = 0
        Do Until EOF(1)
            If blnUseNextLine Then
                strThisLine = Trim(strNextLine)
                If strThisLine = "" Then
                    blnUseNextLine = False
                    strThisLine = LineInput(1)
                    lngSourcefileLinecountMyPrint = lngSourcefileLinecountMyPrint + 1
                End If
            Else
                strThisLine = LineInput(1)
            End If
            straryOriginalLines(lngSourcefileLinecount + 1) = strThisLine
            straryLines(lngSourcefileLinecount + 1) = strThisLine
            lngSourcefileLinecount = lngSourcefileLinecount + 1
            ' The limit check shares ErrorExit, so after the limit message the file-not-found
            ' message also appears before mStop ends the program.
            If lngSourcefileLinecount = lngLineCountLimit Then
                MsgBox("More than " & Str(lngLineCountLimit) & " lines in " & strReadFileName, MsgBoxStyle.Critical, "ERROR")
                GoTo ErrorExit
            End If

            ' Lines calling the debug method are counted, but its own definition line, whose
            ' trimmed text starts with "def ", is not.
            If InStr(strThisLine, strPrintDebugMethod) <> 0 Then
                If Left(Trim(strThisLine), 4) <> "def " Then
                    lngDebugLinesInSourceFile = lngDebugLinesInSourceFile + 1
                End If
            End If

        Loop
        FileClose(1)
        Exit Sub
' Every failure ends here and mStop terminates the application, so callers never see a failed read
' return.
ErrorExit:
        FileClose(1)
        MsgBox("ERROR-FILE NOT FOUND=" & strReadFileName)
        mStop()
    End Sub
    ''' <summary>
    ''' True when the trimmed line is at least two characters long and ends in "+", "/", "\" or "-";
    ''' the empty branches fall through to the True assignment. "a = b +" is continued, a lone "+"
    ''' is not.
    ''' </summary>
    Function blnIsLineContinued(ByVal strX As String) As Boolean
        Dim strC As String = ""
        blnIsLineContinued = False
        strC = Trim(strX)
        If Len(strC) < 2 Then Exit Function
        If Right(strC, 1) = "+" Then
        ElseIf Right(strC, 1) = "/" Then

        ElseIf Right(strC, 1) = "\" Then

        ElseIf Right(strC, 1) = "-" Then

        Else
            Exit Function
        End If
        blnIsLineContinued = True
    End Function

    ''' <summary>
    ''' Removes every leading copy of the single character strCh: "[[x" gives "x" and "[[" gives "";
    ''' an empty strB or a strCh not exactly one character long is returned unchanged.
    ''' </summary>
    Function strRemoveLeading(ByVal strB As String, ByVal strCh As String) As String


        'find a leading character and remove it
        Dim strSt As String = ""
        Dim strCHx As String = ""
        strSt = strB
        strRemoveLeading = ""
        If Len(strB) = 0 Then strRemoveLeading = strSt : Exit Function
        If Len(strCh) <> 1 Then strRemoveLeading = strSt : Exit Function
        strCHx = Left(strSt, 1)
        Do While strCHx = strCh
            If Len(strSt) > 1 Then
                strSt = Mid(strSt, 2)
                strCHx = Left(strSt, 1)
            Else
                strSt = ""
                Exit Do
            End If
        Loop
        strRemoveLeading = strSt
    End Function

    ''' <summary>
    ''' Mirror of strRemoveLeading for the end of the string: "a,," gives "a"; a strCh not exactly
    ''' one character long leaves the text unchanged.
    ''' </summary>
    Function strRemoveTrailing(ByVal strB As String, ByVal strCh As String) As String

        'find a trailing character and remove it

        Dim strSt As String = ""
        Dim intPosn As Short
        Dim strCHx As String = ""
        strSt = strB
        strRemoveTrailing = ""
        If Len(strB) = 0 Then strRemoveTrailing = strSt : Exit Function

        strCHx = Right(strSt, 1)
        If Len(strCh) = 1 Then
            Do While strCHx = strCh
                If Len(strSt) > 1 Then
                    intPosn = Len(strSt) - 1
                    strSt = Left(strSt, intPosn)
                    strCHx = Right(strSt, 1)
                Else
                    strSt = ""
                    Exit Do
                End If


            Loop
        End If
        strRemoveTrailing = strSt
    End Function

    ''' <summary>
    ''' Returns the text before the first Character, or before the last one when ReverseDirection is
    ''' set; when Character is absent, or longer than one character (after a message), the whole
    ''' string comes back. ("Foo/def bar", "/") gives "Foo"; ("dir\sub\b.txt", "\", True) gives
    ''' "dir\sub".
    ''' </summary>
    Function LeftOfCharacter(ByVal StringToStrip As String, ByVal Character As String, Optional ByVal ReverseDirection As Boolean = False) As String

        Dim intPos As Short

        LeftOfCharacter = ""
        If Len(Character) > 1 Then
            MsgBox("Programming error-searchfor string too long in LeftOfCharacter routines", MsgBoxStyle.Critical, "ERROR")
            LeftOfCharacter = StringToStrip
            Exit Function
        End If
        If Not ReverseDirection Then
            intPos = InStr(StringToStrip, Character)
            If intPos = 0 Then
                LeftOfCharacter = StringToStrip
                Exit Function
            End If
            LeftOfCharacter = Left(StringToStrip, intPos - 1)
            Exit Function
        End If

        'takes only the last string before character
        For intPos = Len(StringToStrip) To 1 Step -1
            If Mid(StringToStrip, intPos, 1) = Character Then
                LeftOfCharacter = Mid(StringToStrip, 1, intPos - 1)
                Exit Function
            End If
        Next intPos
        LeftOfCharacter = StringToStrip

    End Function

    ''' <summary>
    ''' Skips characters below "0" such as spaces, "-" and ".", returns True at the first digit and
    ''' False at the first character above "9": " -3x" gives True, "x3" and "..." give False.
    ''' </summary>
    Function blnHasLeadingNumber(ByVal strToCheck As String) As Boolean
        blnHasLeadingNumber = False
        Dim intLen As Short
        intLen = Len(strToCheck)
        Dim intPos As Short, strC As String = "", intPeriodCount As Short
        If intLen = 0 Then Exit Function
        intPeriodCount = 0
        For intPos = 1 To intLen
            strC = Mid(strToCheck, intPos, 1)
            If strC > "9" Then Exit Function
            If strC >= "0" Then GoTo NumberFound
            If strC = "." Then
                intPeriodCount = intPeriodCount + 1
            End If
        Next intPos
        If intPeriodCount > 1 Then Exit Function
        Exit Function
NumberFound:
        blnHasLeadingNumber = True
    End Function

    ''' <summary>
    ''' Returns the text after the first Character; with ReverseDirection it keeps cutting until no
    ''' Character is left, giving the text after the last one: "a/b/c" yields "b/c", or "c" when
    ''' reversed. Unlike LeftOfCharacter, an absent Character gives an empty string.
    ''' </summary>
    Function RightOfCharacter(ByVal StringToStrip As String, ByVal Character As String, Optional ByVal ReverseDirection As Boolean = False) As String
        Dim intPos As Short

        RightOfCharacter = ""
        If Len(Character) > 1 Then
            MsgBox("Programming error-searchfor string too long in RightOfCharacter routines", MsgBoxStyle.Critical, strAppTitle)
            RightOfCharacter = StringToStrip
            Exit Function
        End If
        Do
            intPos = InStr(StringToStrip, Character)
            If intPos = 0 Then
                RightOfCharacter = ""
                Exit Function
            End If
            RightOfCharacter = Right(StringToStrip, Len(StringToStrip) - intPos)
            If Not ReverseDirection Then Exit Do
            intPos = InStr(RightOfCharacter, Character)
            StringToStrip = RightOfCharacter
        Loop While intPos > 0

    End Function

    ''' <summary>
    ''' Finds the last occurrence of Character, which may be several characters long, with a
    ''' case-insensitive search and removes it: ("a.b.c", ".") gives "a.bc". Text without a match
    ''' comes back unchanged.
    ''' </summary>
    Function strRemoveLastOccurenceOf(ByVal StringToStrip As String, ByVal Character As String) As String
        Dim intStart As Short
        Dim intPosn As Short
        Dim intCharLen As Short
        Dim strToStrip As String = ""

        strRemoveLastOccurenceOf = StringToStrip
        intCharLen = Len(Character)
        If intCharLen <= 0 Then Exit Function
        strToStrip = StringToStrip
        If strToStrip = "" Then Exit Function
        intPosn = 0
        intStart = InStr(1, StringToStrip, Character, CompareMethod.Text)
        Do While intStart > 0
            intPosn = intStart
            intStart = InStr(intStart + 1, StringToStrip, Character, CompareMethod.Text)
        Loop
        If intPosn <> 0 Then
            strToStrip = Left(StringToStrip, intPosn - 1) & Mid(StringToStrip, intPosn + intCharLen)
            strRemoveLastOccurenceOf = strToStrip
        End If
    End Function

    ''' <summary>
    ''' Sets the wait cursor through Cursor.Current; ShowNormalPointer restores the default arrow.
    ''' </summary>
    Sub ShowHourglass()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor  ' Hourglass
    End Sub
    Sub ShowNormalPointer()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default  ' Standard Arrow cursor
    End Sub
    ''' <summary>
    ''' Compares the whole string against "A" and "Z", so "Ab" counts as uppercase while "Zb" does
    ''' not.
    ''' </summary>
    Function blnIsUppercase(ByVal strX As String) As Boolean
        If strX >= "A" Then
            If strX <= "Z" Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Looks strLookFor up among the entries of frmDebuggifierLists.lstMethods, each read as
    ''' Class/def name: the part before the first "/" must equal strClassDec, and the part after it,
    ''' minus its first four characters, must equal strLookFor. "Foo/def bar" matches "bar" while
    ''' strClassDec is "Foo". intIdx receives the zero-based list index, or -1 when nothing matches.
    ''' </summary>
    Sub FindInMethListbox(ByVal strLookFor As String, ByRef intIdx As Short)
        Dim intCycle As Short, intLast As Short
        Dim strItem As String = ""
        Dim strClassX As String = ""

        intLast = frmDebuggifierLists.lstMethods.Items.Count
        For intCycle = 1 To intLast
            strItem = frmDebuggifierLists.lstMethods.Items(intCycle - 1).ToString
            strClassX = LeftOfCharacter(strItem, "/")
            strItem = RightOfCharacter(strItem, "/")
            strItem = Mid(strItem, 5)
            If strItem = strLookFor Then
                If Len(strItem) = Len(strLookFor) Then
                    If strClassX = strClassDec Then
                        intIdx = intCycle - 1
                        Exit Sub
                    End If
                End If
            End If
        Next

        intIdx = -1

    End Sub
    ''' <summary>
    ''' Ends the whole application at once with End; used after fatal messages.
    ''' </summary>
    Sub mStop()
        End
    End Sub

    ''' <summary>
    ''' Returns the folder part of a path including its last "\": "dir\sub\a.txt" gives "dir\sub\";
    ''' a path without "\" comes back as it is.
    ''' </summary>
    Function PathExtract(ByVal thePath As String) As String
        Dim strPath As String = LeftOfCharacter(thePath, "\", True)
        If strPath = thePath Then
            PathExtract = thePath ' could already be stripped or another format
        Else
            PathExtract = Left$(thePath, Len(strPath) + 1)
        End If
    End Function

End Module
