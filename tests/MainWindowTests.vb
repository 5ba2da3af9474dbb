Imports System.Reflection

''' <summary>
''' The jobs of the main window, through the window as the program starts it.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' The 4th line, "total = step + 1", is the statement whose trace and value lines are checked
    ''' below.
    ''' </summary>
    Private ReadOnly straryCounter() As String = {
        "require 'sketchup.rb'",
        "class Counter",
        "  def bump(step)",
        "    total = step + 1",
        "  end",
        "end"}

    <Fact>
    Public Sub Start_ReadsSetupAndShowsSourceCounts()
        strNewFolder()
        ' The second line already has the form of a trace line, so the count below reports it as a
        ' debuggify line.
        Dim strSource As String = strRubyFile("in.rb", "x = 1", "        Debuggifier.dfrMyPrint 'x'", "y = 2")
        Dim frmMain As frmDebuggifierMain = frmStart(strSource, CurDir() & "/out.rb")

        Assert.Equal(strSource, frmMain.txtInfile.Text)
        Assert.Equal(CurDir() & "/out.rb", frmMain.txtOutfile.Text)
        Assert.Contains("contained 3 lines", frmMain.lblLineCount.Text)
        Assert.Contains("contained 1 debuggify lines", frmMain.lblLineCount.Text)

        ' This setup file holds only the folder line, with no source or target lines after it, so
        ' the start reports an error reading it.
        strNewFolder()
        IO.File.WriteAllLines(C_SETUP_FILE, {CurDir()})
        Dim frmBroken As New frmDebuggifierMain
        Assert.Equal({"Error reading from setup file, proceeding anyway..."}, Dialogs(Sub() frmBroken.Show()))
    End Sub

    <Fact>
    Public Sub TypedPaths_AreReadAndTaken()
        strNewFolder()
        Dim frmMain As frmDebuggifierMain = frmStart(strRubyFile("first.rb", "a = 1"), CurDir() & "/out.rb")
        Dim strSecond As String = strRubyFile("second.rb", straryCounter)

        ' A typed path takes effect when focus leaves the box, which TypeInto does by moving it to
        ' the Debuggify button. The label then counts the 6 lines of the new file.
        TypeInto(frmMain, frmMain.txtInfile, strSecond)
        TypeInto(frmMain, frmMain.txtOutfile, CurDir() & "/typed.rb")
        Dialogs(Sub() frmMain.cmdDebuggify.PerformClick())

        Assert.Contains("contained 6 lines", frmMain.lblLineCount.Text)
        Assert.Contains("class Counter", straryRead(CurDir() & "/typed.rb"))
    End Sub

    <Fact>
    Public Sub TypedMissingSource_KeepsTheSourceInForce()
        strNewFolder()
        Dim strSource As String = strRubyFile("in.rb", straryCounter)
        Dim frmMain As frmDebuggifierMain = frmStart(strSource, CurDir() & "/out.rb")

        ' A missing path is refused with a message. The box goes back to the old path, the shared
        ' strFilename keeps it too, and Debuggify still reads the old source.
        Dim lstSeen As List(Of String) = TypeInto(frmMain, frmMain.txtInfile, CurDir() & "/missing.rb")
        Dialogs(Sub() frmMain.cmdDebuggify.PerformClick())

        Assert.Equal({"file not found, not changed"}, lstSeen)
        Assert.Equal(strSource, frmMain.txtInfile.Text)
        Assert.Equal(strSource, strFilename)
        Assert.Contains("class Counter", straryRead(CurDir() & "/out.rb"))
    End Sub

    <Fact>
    Public Sub Browse_TakesTheChosenFiles()
        strNewFolder()
        Dim frmMain As frmDebuggifierMain = frmStart(strRubyFile("in.rb", "a = 1"), CurDir() & "/out.rb")
        Dim strChosenIn As String = strRubyFile("chosen.rb", straryCounter)
        Dim strChosenOut As String = strRubyFile("target.rb", "")

        ' Each browse button opens a file window. The test puts the path into its editable combo
        ' box and presses the Open button.
        For Each cmdBrowse As Button In {frmMain.cmdBrowseIn, frmMain.cmdBrowseOut}
            Dim strChosen As String = If(cmdBrowse Is frmMain.cmdBrowseIn, strChosenIn, strChosenOut)
            Dialogs(Sub() cmdBrowse.PerformClick(),
                    Sub(frmDialog)
                        frmDialog.Controls.OfType(Of ComboBox)().Single(Function(cbo) cbo.DropDownStyle = ComboBoxStyle.DropDown).Text = strChosen
                        frmDialog.Controls.OfType(Of Button)().Single(Function(cmd) cmd.Text = "Open").PerformClick()
                    End Sub)
        Next

        ' A chosen source refreshes the line count as a typed one does. The chosen target lands in
        ' the shared strFilenameOut.
        Assert.Equal(strChosenIn, frmMain.txtInfile.Text)
        Assert.Contains("contained 6 lines", frmMain.lblLineCount.Text)
        Assert.Equal(strChosenOut, frmMain.txtOutfile.Text)
        Assert.Equal(strChosenOut, strFilenameOut)
    End Sub

    <Fact>
    Public Sub Debuggify_AddsRequireTraceAndValueLines()
        strNewFolder()
        Dim frmMain As frmDebuggifierMain = frmStart(strRubyFile("in.rb", straryCounter), CurDir() & "/out.rb")

        Dim lstSeen As List(Of String) = Dialogs(Sub() frmMain.cmdDebuggify.PerformClick())

        Dim straryOut() As String = straryRead(CurDir() & "/out.rb")
        Assert.Equal({"Done"}, lstSeen)
        ' The require line for the Debuggifier file is the second line of the output.
        Assert.Equal("require 'Debuggifier.rb'", straryOut(1))
        ' A trace line is 32 spaces, dfrMyPrint, two spaces, then its own line number in the
        ' output (index 6 + 1 = 7) and the source text. Value lines follow: EQ LHS for total, and
        ' EQ RHS for the first name on the right, step. The literal 1 gets no value line.
        Assert.Equal(Space(32) & "Debuggifier.dfrMyPrint  ' 7 ' + 'total = step + 1'", straryOut(6))
        Assert.Equal(Space(32) & "Debuggifier.dfrMyPrint '             EQ LHS ' , total,'total'", straryOut(7))
        Assert.Equal(Space(32) & "Debuggifier.dfrMyPrint '             EQ RHS ' , step,'step'", straryOut(8))
        ' Each trace line carries its own line number in the target.
        For intLine As Integer = 0 To straryOut.Length - 1
            ' Trace lines have two spaces before the quote and value lines have one, so this picks
            ' out only the trace lines and checks that each holds its 1-based index.
            If straryOut(intLine).Contains("dfrMyPrint  '") Then Assert.Contains("' " & (intLine + 1) & " '", straryOut(intLine))
        Next
    End Sub

    <Fact>
    Public Sub Debuggify_KeepsBreakpointsQuietMethodsAndCommentBlocks()
        strNewFolder()
        Dim frmMain As frmDebuggifierMain = frmStart(strRubyFile("in.rb",
            "class Rules",
            "  def quiet(c)",
            "#NODEBUGPLEASE",
            "    d = c",
            "  end",
            "  def traced(a)",
            "    #BREAKPOINT here",
            "    b = a",
            "=begin",
            "    e = a",
            "=end",
            "  end",
            "end"), CurDir() & "/out.rb")

        Dialogs(Sub() frmMain.cmdDebuggify.PerformClick())

        Dim straryOut() As String = straryRead(CurDir() & "/out.rb")
        ' The break line comes just before the #BREAKPOINT line. It holds the comment text after
        ' the marker, a space, then the next source line with its indentation.
        Dim intBreak As Integer = Array.IndexOf(straryOut, "    #BREAKPOINT here")
        Assert.Equal(Space(32) & "Debuggifier.dfrBreak ' at here     b = a'", straryOut(intBreak - 1))
        ' The quiet method has #NODEBUGPLEASE under its def and gets nothing added, so none of the
        ' first five output lines mentions Debuggifier.
        Assert.DoesNotContain(straryOut.Take(5), Function(strLine) strLine.Contains("Debuggifier"))
        Assert.Contains(straryOut, Function(strLine) strLine.EndsWith("'b = a'"))
        ' Lines between =begin and =end are a block comment and get no trace lines.
        Assert.DoesNotContain(straryOut, Function(strLine) strLine.Contains("'e = a'"))
    End Sub

    <Fact>
    Public Sub Debuggify_WritesValueLinesForEachStatementKind()
        strNewFolder()
        Dim frmMain As frmDebuggifierMain = frmStart(strRubyFile("in.rb",
            "class Kinds",
            "  def pick(p, q)",
            "    if p > q",
            "    elsif p == q",
            "    end",
            "    while p < q",
            "    end",
            "    case p > q",
            "    end",
            "    t = p ? q : q ? p : 0",
            "    r = 1",
            "    case q",
            "    end",
            "  end",
            "end"), CurDir() & "/out.rb")

        Dialogs(Sub() frmMain.cmdDebuggify.PerformClick())

        ' The print prefix is stripped and the lines are joined with LF, so that runs of several
        ' output lines can be found as one string.
        Dim strOut As String = String.Join(vbLf, straryRead(CurDir() & "/out.rb")).Replace(Space(32) & "Debuggifier.dfrMyPrint ", "")
        Assert.Contains("'if p > q'" & vbLf & "'             IF LHS ' , p,'p'" & vbLf & "'             IF RHS ' , q,'q'", strOut)
        ' elsif gets the same IF LHS and IF RHS labels as if.
        Assert.Contains("'elsif p == q'" & vbLf & "'             IF LHS ' , p,'p'" & vbLf & "'             IF RHS ' , q,'q'", strOut)
        Assert.Contains("'while p < q'" & vbLf & "'             WHILE LHS ' , p,'p'" & vbLf & "'             WHILE RHS ' , q,'q'", strOut)
        ' For case, the trace and value lines are written before the case line itself, not after
        ' it.
        Assert.Contains("'case p > q'" & vbLf & "'             CASE LHS ' , p,'p'" & vbLf & "'             CASE RHS ' , q,'q'" & vbLf & "    case p > q", strOut)
        ' Each middle operand of the nested ternary, q and then p, gets its own MIDDLE line.
        Assert.Contains("?  MIDDLE ' , q,'q'" & vbLf & "'             ?  MIDDLE ' , p,'p'", strOut)
        ' A case line without an operator gets no value line left over from the line before.
        Assert.Contains("'case q'" & vbLf & "    case q", strOut)
    End Sub

    <Fact>
    Public Sub Debuggify_StopsWithItsMessage()
        strNewFolder()
        Dim strSource As String = strRubyFile("in.rb", straryCounter)
        Dim strSame As String = strRubyFile("same.rb", straryCounter)
        Dim strQuote As String = strRubyFile("quote.rb", "class Q", "  def say", "    s = ""open", "    t = 1", "  end", "end")
        Dim strTarget As String = CurDir() & "/out.rb"
        Dim lstSeen As New List(Of String)

        Dim frmMain As frmDebuggifierMain = frmStart(CurDir() & "/missing.rb", strTarget)
        lstSeen = Dialogs(Sub() frmMain.cmdDebuggify.PerformClick())
        ' A missing source stops the run at once, and no target file is created.
        Assert.Equal({"Source file not found=" & CurDir() & "/missing.rb"}, lstSeen)
        Assert.False(IO.File.Exists(strTarget))

        frmMain = frmStart(strSame, strSame)
        lstSeen = Dialogs(Sub() frmMain.cmdDebuggify.PerformClick())
        ' The driver closes the question box without answering Yes, so the run stops and the file
        ' stays as it was.
        Assert.Equal({"SOURCE AND OUTPUT FILES HAVE THE SAME NAME, PROCEED?"}, lstSeen)
        Assert.Equal(straryCounter, straryRead(strSame))

        frmMain = frmStart(strQuote, strTarget)
        lstSeen = Dialogs(Sub() frmMain.cmdDebuggify.PerformClick())
        ' The line keeps its trace line but gets no value lines, and the run goes on.
        Assert.Equal({"Unbalanced doublequote character in s = ""open", "Done"}, lstSeen)
        ' In the trace text the double quote shows as a blank, and the next source line follows
        ' with no value lines between.
        Assert.Equal(Space(32) & "Debuggifier.dfrMyPrint  ' 5 ' + 's =  open'", straryRead(strTarget)(4))
        Assert.Equal("    t = 1", straryRead(strTarget)(5))

        frmMain = frmStart(strSource, strTarget)
        Dialogs(Sub() frmMain.cmdDebuggify.PerformClick())
        ' The output of one run is fed back in as the source. Its trace lines bring the two
        ' warnings, and the run still ends with Done.
        frmMain = frmStart(strTarget, CurDir() & "/twice.rb")
        lstSeen = Dialogs(Sub() frmMain.cmdDebuggify.PerformClick())
        Assert.Equal({"IT APPEARS THAT YOU HAVE DEBUGGIFIED A PREVIOUSLY DEBUGGIFIED FILE", "YOU SHOULD UNDEBUGGIFY IT FIRST, THEN DEBUGGIFY IT.", "Done"}, lstSeen)
    End Sub

    <Fact>
    Public Sub Undebuggify_GivesTheFileBack()
        strNewFolder()
        ' A breakpoint is added so that the round trip must also remove the break line.
        Dim frmMain As frmDebuggifierMain = frmStart(strRubyFile("in.rb", straryCounter.Concat({"    #BREAKPOINT", "    x = 2"}).ToArray()), CurDir() & "/debug.rb")
        Dialogs(Sub() frmMain.cmdDebuggify.PerformClick())

        TypeInto(frmMain, frmMain.txtInfile, CurDir() & "/debug.rb")
        TypeInto(frmMain, frmMain.txtOutfile, CurDir() & "/back.rb")
        Dialogs(Sub() frmMain.cmdUndebuggify.PerformClick())

        ' Undebuggify on the debuggified file gives back in.rb line for line, with the #BREAKPOINT
        ' comment kept.
        Assert.Equal(straryRead(CurDir() & "/in.rb"), straryRead(CurDir() & "/back.rb"))
    End Sub

    <Fact>
    Public Sub Exit_SavesThePathsForTheNextStart()
        strNewFolder()
        Dim frmMain As frmDebuggifierMain = frmStart(strRubyFile("in.rb", "a = 1"), CurDir() & "/out.rb")
        Dim strOther As String = strRubyFile("other.rb", "b = 2")
        TypeInto(frmMain, frmMain.txtInfile, strOther)
        TypeInto(frmMain, frmMain.txtOutfile, CurDir() & "/other.txt")

        ' Exit ends the process after it saves, so the test runs only its saving step.
        GetType(frmDebuggifierMain).GetMethod("PutSetup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmMain, Nothing)
        ' A new window reads the setup file on Show, as a next start would, and so takes up the
        ' saved paths.
        Dim frmNext As New frmDebuggifierMain
        frmNext.Show()

        Assert.Equal(strOther, frmNext.txtInfile.Text)
        Assert.Equal(CurDir() & "/other.txt", frmNext.txtOutfile.Text)
    End Sub

End Class
