''' <summary>
''' The rules of Module1 that Debuggify and the lists window rest on.
''' </summary>
Public Class Module1Tests

    ''' <summary>
    ''' A new instance is made for each test, so these shared fields are set before every one. They
    ''' are the two quote characters, the print method name and a 1-based table of three operators.
    ''' </summary>
    Public Sub New()
        strQ = "'"
        strQQ = Chr(34)
        strPrintDebugMethod = "dfrMyPrint"
        strClassDec = ""
        intOperatorCount = 3
        straryOperators(1) = "=="
        straryOperators(2) = "<="
        straryOperators(3) = ">"
    End Sub

    ''' <summary>
    ''' FindStatementType reads the shared fields strC and strNextLine, not arguments, so both are
    ''' set first. The following line is empty by default.
    ''' </summary>
    Private Sub FindTypeOf(ByVal strLine As String, Optional ByVal strFollowing As String = "")
        strC = strLine
        strNextLine = strFollowing
        FindStatementType()
    End Sub

    <Fact>
    Public Sub FindStatementType_TellsTheKindAndOperator()
        ' Positions count from 1. In "if a > b", the ">" is the 6th character, with length 1.
        FindTypeOf("if a > b")
        Assert.True(blnIsIfStatement)
        Assert.Equal({6S, 1S}, {intOperatorPosition, intOperatorLength})
        ' With no operator, the position is one past the end: the line has 8 characters, so it is
        ' 9.
        FindTypeOf("if ready")
        Assert.Equal(9S, intOperatorPosition)
        ' The parenthesis counts. In "elsif (a == b)", "==" starts at character 10, with length 2.
        FindTypeOf("elsif (a == b)")
        Assert.True(blnIsIfStatement)
        Assert.Equal({10S, 2S}, {intOperatorPosition, intOperatorLength})
        FindTypeOf("while i <= n")
        Assert.True(blnIsWhileStatement)
        Assert.Equal({9S, 2S}, {intOperatorPosition, intOperatorLength})
        FindTypeOf("case a > b")
        Assert.True(blnIsCaseStatement)
        Assert.Equal(8S, intOperatorPosition)
        ' A line can be both a ternary and an assignment. The braces of the hash literals do not
        ' count as a block.
        FindTypeOf("h = big ? {a: 1} : {b: 2}")
        Assert.True(blnIsTernaryIfStatement)
        Assert.True(blnIsAssignmentStatement)
        ' A list entry's text splits into the class, with its slash, and the method with its
        ' arguments.
        FindTypeOf("Shape/def area(w)")
        Assert.True(blnIsMethodDefinition)
        Assert.Equal("Shape/", strClassFound)
        Assert.Equal("area(w)", strMethodFound)
        ' A lowercase marker on the following line still marks the method as quiet, and the line
        ' is then not taken as an assignment.
        FindTypeOf("x = 1", "#nodebugplease")
        Assert.True(blnNoDebugMethod)
        Assert.False(blnIsAssignmentStatement)
        FindTypeOf("list.each { |i| x = i }")
        Assert.True(blnHasIteratorSymbols)
        Assert.False(blnIsAssignmentStatement)
        ' A question mark inside quotes does not make a ternary.
        FindTypeOf("s = 'a ? b'")
        Assert.False(blnIsTernaryIfStatement)
        Assert.True(blnIsAssignmentStatement)
    End Sub

    <Fact>
    Public Sub FindStatementType_WarnsOfASuspiciousIf()
        ' The indented if and elsif lines give no warning. "ifx > 1" gives one, yet it is still
        ' marked as an if statement.
        Dim lstSeen As List(Of String) = Dialogs(Sub()
                                                     FindTypeOf("  if a > b")
                                                     FindTypeOf("  elsif (a == b)")
                                                     FindTypeOf("ifx > 1")
                                                 End Sub)

        Assert.Equal({"ERROR-IF STATEMENT LOOKS SUSPICIOUS IN " & vbCrLf & "ifx > 1"}, lstSeen)
        Assert.True(blnIsIfStatement)
    End Sub

    <Fact>
    Public Sub blnIsLineContinued_TellsAContinuedLine()
        ' A line ending in an operator is continued on the next line.
        Assert.True(blnIsLineContinued("total = a +"))
        Assert.False(blnIsLineContinued("total = a"))
    End Sub

    <Fact>
    Public Sub strRemoveQuotesFrom_BlanksQuotedTextAndTellsOfUnbalancedQuotes()
        ' Double quotes become Q, single quotes become q, and the text between them becomes
        ' spaces. For example, "xy" becomes Q, two spaces, Q.
        Assert.Equal("a = Q  Q + q q", strRemoveQuotesFrom("a = ""xy"" + 'z'", True))
        Assert.Equal("c = qQq", strRemoveQuotesFrom("c = '""'", True))
        Assert.Equal(0S, intErrCode)

        ' With the flag False, an unbalanced quote gives no message and leaves the error code at
        ' 0.
        Assert.Equal("b = qz", strRemoveQuotesFrom("b = 'z", False))
        Assert.Equal(0S, intErrCode)
        ' The value starts as "unset", so the assertion shows that the call really returned an
        ' empty string.
        Dim strResult As String = "unset"
        Dim lstSeen As List(Of String) = Dialogs(Sub() strResult = strRemoveQuotesFrom("b = 'z", True))
        Assert.Equal({"Unbalanced singlequote character in b = 'z"}, lstSeen)
        Assert.Equal(5S, intErrCode)
        Assert.Equal("", strResult)
    End Sub

    <Fact>
    Public Sub RemoveInlineCommentFrom_CutsOnlyARealComment()
        ' The line is changed in place. A # inside a string or inside #{} stays, and a whole-line
        ' comment leaves an empty line.
        For Each straryCase() As String In {
            ({"x = 1 # note", "x = 1"}),
            ({"s = ""a # b"" # c", "s = ""a # b"""}),
            ({"t = ""#{v}""", "t = ""#{v}"""}),
            ({"# whole line", ""})}
            Dim strLine As String = straryCase(0)
            RemoveInlineCommentFrom(strLine)
            Assert.Equal(straryCase(1), strLine)
        Next
    End Sub

    <Fact>
    Public Sub FindNextVariable_WalksTheNamesOfAnExpression()
        ' Each call takes the next name off the front of strRest, and the literal 3 counts as one.
        ' The loop ends once the rest is empty.
        Dim strRest As String = "a + b_2 * 3"
        Dim strName As String = ""
        Dim lstNames As New List(Of String)
        Do
            FindNextVariable(strRest, strName)
            lstNames.Add(strName)
        Loop While strRest <> ""
        Assert.Equal({"a", "b_2", "3"}, lstNames)

        ' A name followed by a dot clears both the name and the rest.
        strRest = "obj.size + c"
        FindNextVariable(strRest, strName)
        Assert.Equal({"", ""}, {strRest, strName})
    End Sub

End Class
