' Rewrites a Ruby source file into an output file, either adding Debuggifier trace calls after
' executable statements or dropping trace lines added earlier. The Debuggify and Undebuggify
' buttons set blnDeleteOld and both call ProcessThisFile1. That method runs ProcInit once, then
' runs GetThisLine, SetupThisLine and PrintIt for each source line. These three share form-level
' state: the current and next line, the trimmed statement text, the strMyPrint trace line, and
' three arrays of per-variable trace lines that strProcessMultipleArguments fills and PrintIt
' writes out. GetSetup restores the last directory and file names at load, and PutSetup saves them
' on exit.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Public Class frmDebuggifierMain
    '********************************************************************************************************
    ' PROGRAM DESCRIPTION AND FEATURES:
    ' PC program reads a Ruby code text file, finds every executable assignment, if, 
    ' ternary-if, while and case statement and adds Debuggifier statements (dfrMyPrint, dfrBreak)
    ' to the output file. It can also remove such statements from a debuggified file.
    '
    ' PROGRAM ASSUMPTIONS
    ' Place a #BREAKPOINT comment line immediately before the statement where a dfrBreak
    ' call is wanted. Blocks of comments between =begin and =end are skipped.
    ' A line starting with #NODEBUGPLEASE right after a def line keeps that method undebuggified.
    '
    '********************************************************************************************************
    ' APPLICATION USE INSTRUCTIONS
    '
    ' ------------------DEBUGGIFY the file------------------------------------------
    ' Select source file. (Button browse or txtInfile). Make sure that file is the correct one.
    ' Enter the destination file (Button browse or txtOutfile).
    ' Click Debuggify button. Open target file and inspect..
    '
    ' ------------------UNDEBUGGIFY the file---------------------------------------------
    ' Select source file. (Button browse or txtInfile). Make sure that file is the correct one.
    ' Enter the destination file (Button browse or txtOutfile).
    ' Click Undebuggify button. Open target file and inspect..
    '
    '********************************************************************************************************
    Private Const C_VARS_PER_SIDE_MAX As Short = 50
    ''' <summary>
    ''' Reset to False for each non-blank line in SetupThisLine. UndebuggifyThisLineMaybe then sets
    ''' it for existing trace lines, and blnShouldSkip sets it for comment, end, else, begin, rescue
    ''' and return lines.
    ''' </summary>
    Dim blnSkipThis As Boolean
    ''' <summary>
    ''' Cleared for each line by ProcessThisFile1. Only UndebuggifyThisLineMaybe sets it, in
    ''' undebuggify mode, and PrintIt then writes neither the line nor any trace for it.
    ''' </summary>
    Dim blnDoNotPrintAddedLine As Boolean
    ''' <summary>
    ''' True for an Undebuggify run and False for a Debuggify run. The value holds for the whole
    ''' pass over the file.
    ''' </summary>
    Dim blnDeleteOld As Boolean
    Dim blnGenerateEntryLines As Boolean
    Dim blnLoaded As Boolean
    Dim blnProcessed As Boolean
    ''' <summary>
    ''' Stays False until ProcessDefMethod meets a def line whose next line is not #NODEBUGPLEASE,
    ''' so lines before the first traced def never get trace calls. Each later def line sets it
    ''' again.
    ''' </summary>
    Dim blnStartPrintingNewInfo As Boolean
    ''' <summary>
    ''' When True, PrintIt does not copy the current line. It clears the flag at the next line whose
    ''' trimmed text starts with "begin".
    ''' </summary>
    Dim blnAlreadyPrintedBegin As Boolean
    ''' <summary>
    ''' Set when a "require 'sketchup.rb'" line is not already followed by a Debuggifier.rb require.
    ''' PrintIt then writes the extra require right after that line and clears the flag.
    ''' </summary>
    Dim blnInsertDebuggifierMethods As Boolean
    Dim blnDBMethodWritten As Boolean
    ''' <summary>
    ''' Set by a #BREAKPOINT line. PrintIt writes the dfrBreak call ahead of that same line and
    ''' clears the flag, and ProcessDefMethod also clears it at each traced def.
    ''' </summary>
    Dim blnInsertBreakpoint As Boolean
    ''' <summary>
    ''' lngLinesIn counts source lines handled, lngLinesAdded counts inserted lines, and
    ''' lngLinesOutput counts every line written. lngTargetFileLineNumber is the output line number
    ''' that gets embedded in trace calls.
    ''' </summary>
    Dim lngLinesIn As Integer
    Dim lngLinesAdded As Integer
    Dim lngLinesOutput As Integer
    Dim lngTargetFileLineNumber As Integer
    Dim intEnd, intWhere, intMax, intMthLoop, intBptLoop As Short
    ''' <summary>
    ''' The number of entries filled in the matching array by the latest strProcessMultipleArguments
    ''' call for that side. PrintIt writes entries 1 through this count only, so older entries
    ''' beyond it are never written.
    ''' </summary>
    Dim intArgCountLHS As Short
    Dim intArgCountMID As Short
    Dim intArgCountRHS As Short
    Dim strOriginalLine, strA As String
    Dim strMyPrint As String
    Dim strPrintWhat As String
    Dim strShowLHS As String
    Dim strShowMID As String
    Dim strShowRHS As String
    Dim strThisLine As String
    Dim strOld As String
    Dim strNew As String
    Dim strBreakMethod As String
    Dim strErrMsg As String
    ''' <summary>
    ''' frmDebuggifierMain_Load builds strSpaces as 32 spaces. Every inserted line starts with this
    ''' indent, and the search for existing trace lines relies on that indent.
    ''' </summary>
    Dim strSpaces, strSpace, strnewline As String
    Dim strDir As String
    Dim strDirPlugins As String
    Dim strFilenameSetup As String
    Dim strFilenamedbfrMyPrint As String
    Dim strThisMethod As String
    Dim strThisBreakpoint As String
    Dim strFixedupLine As String
    Dim strVersionAndDate As String
    Dim strVName As String
    ''' <summary>
    ''' Holds the text after the 11-character #BREAKPOINT marker, for example " loop top" from
    ''' "#BREAKPOINT loop top". PrintIt adds this text to the break message.
    ''' </summary>
    Dim strBreakpointCode As String
    ''' <summary>
    ''' Each entry is a complete Ruby line to be written as is. Only indices 1 up to the side's
    ''' count are used.
    ''' </summary>
    Dim straryLHSVarEval(C_VARS_PER_SIDE_MAX) As String
    Dim straryRHSVarEval(C_VARS_PER_SIDE_MAX) As String
    Dim straryMIDVarEval(C_VARS_PER_SIDE_MAX) As String

    Private Sub cmdBrowseIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseIn.Click
        ' strFilenameB4 keeps the previous source name before the dialog can change it.
        strFilenameB4 = strFilename
        CommonDialog1.Title = "Select source file"
        CommonDialog1.FileName = strFilename
        CommonDialog1.InitialDirectory = strDirPlugins
        CommonDialog1.ShowDialog()

        ' Dir returns an empty string for a path that does not exist, so a missing file leaves the
        ' current selection unchanged.
        If Dir(CommonDialog1.FileName) <> "" Then
            strFilename = CommonDialog1.FileName
            txtInfile.Text = strFilename
            SetFilenameFontSizes()
            ' Method selections and breakpoint counts refer to the previous file, so they are
            ' cleared before the new file is loaded.
            frmDebuggifierLists.lstMethods.Items.Clear()
            intMethodsSelectedCount = 0
            intBreakpointsCount = 0
            ReadFileIntoMemory(strFilename)
            ShowInputLineCounts()
        End If
    End Sub

    Private Sub cmdBrowseOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseOut.Click
        CommonDialog1.Title = "Select source file"
        CommonDialog1.FileName = strFilenameOut
        CommonDialog1.InitialDirectory = strDirPlugins
        CommonDialog1.ShowDialog()

        ' Only a file that already exists is taken here. txtOutfile_Leave accepts any typed name.
        If Dir(CommonDialog1.FileName) <> "" Then
            strFilenameOut = CommonDialog1.FileName
            txtOutfile.Text = strFilenameOut
            SetFilenameFontSizes()
        End If
    End Sub

    ''' <summary>
    ''' This parameterless overload lets the Closed handler reuse the exit path.
    ''' </summary>
    Public Sub cmdExit_Click()
        Call cmdExit_Click(cmdExit, New System.EventArgs())
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' The setup file is saved before mStop, so the current names are kept for the next start.
        PutSetup()
        ShowNormalPointer()
        mStop()
    End Sub

    ''' <summary>
    ''' Runs one pass over the in-memory source lines for either mode. It writes the output file,
    ''' then reports counts and a completion message.
    ''' </summary>
    Private Sub ProcessThisFile1()
        Dim intLineLoop As Short

        Call ProcInit()
        ' ProcInit leaves intErrCode at 22 on every early exit, so a cancelled or failed setup
        ' skips the whole loop.
        If intErrCode = 0 Then
            For intLineLoop = 1 To lngSourcefileLinecount
                ' These flags and strings are reset for each line, so no trace text carries over
                ' from the previous line.
                blnDoNotPrintAddedLine = False
                blnProcessed = False
                Call GetThisLine(intLineLoop)
                If intErrCode > 0 Then
                    ShowNormalPointer()
                    Exit Sub
                End If
                strFixedupLine = ""
                strMyPrint = ""
                strShowLHS = ""
                strShowMID = ""
                strShowRHS = ""
                ' Blank lines skip the analysis but are still passed to PrintIt, so they are
                ' copied unchanged.
                If Trim(strThisLine) <> "" Then Call SetupThisLine()
                Call PrintIt()
            Next intLineLoop

            ' The output must be closed before the counts are shown and the user opens the file.
            FileClose(intOutFileNumber)
            ShowNormalPointer()
            lblResults.Visible = True
            ShowOutputLineCounts()
            If blnDeleteOld = False Then
                ' In Debuggify mode, a nonzero count means the input already held trace lines or
                ' the Debuggifier require. The file would then receive a second layer of trace
                ' calls.
                If lngDebugLinesInSourceFile > 0 Then
                    Call MsgBox("IT APPEARS THAT YOU HAVE DEBUGGIFIED A PREVIOUSLY DEBUGGIFIED FILE", MsgBoxStyle.Exclamation, strAppTitle)
                    Call MsgBox("YOU SHOULD UNDEBUGGIFY IT FIRST, THEN DEBUGGIFY IT.", MsgBoxStyle.OkOnly)
                End If
            End If
            Call MsgBox("Done", MsgBoxStyle.Information, "Done")
        Else
            ' Closes the output on the failure path too, in case ProcInit had opened it.
            FileClose(intOutFileNumber)
            ShowNormalPointer()
        End If
    End Sub

    ''' <summary>
    ''' Writes the require line for Debuggifier.rb. It advances the output and target line counters
    ''' but not lngLinesAdded.
    ''' </summary>
    Private Sub InsertDebuggifierMethods()
        PrintLine(intOutFileNumber, "require " & strQ & "Debuggifier.rb" & strQ)
        lngLinesOutput = lngLinesOutput + 1
        lngTargetFileLineNumber = lngTargetFileLineNumber + 1
    End Sub

    ' Do any processing linked to just this line of program source.
    ' THIS PRESENTLY modifies strThisLine, and checks the next line
    Private Sub SetupThisLine()
        Dim intX As Short
        ' See if this line is the start of a new top level method.
        If InStr(strThisLine, "def ") = 1 Then
            ' Both tests require the keyword at column 1 of the untrimmed line.
            istop = 1
        End If
        If InStr(strThisLine, "Class ") = 1 Then
            istop = 1
        End If

        straryLines(intX) = strThisLine
        strFixedupLine = Trim(strThisLine)
        strBreakpointCode = ""
        ' The marker is found anywhere, without regard to case, and this test runs before the
        ' comment-block check. A marker inside =begin/=end still sets the flag.
        If InStr(UCase(strFixedupLine), "#BREAKPOINT") <> 0 Then
            strBreakpointCode = Mid(strFixedupLine, 12)
            blnInsertBreakpoint = True
        End If

        ' Is there a Ruby block of comments in the middle of the file?
        If VB.Left(strFixedupLine, 6) = "=begin" Then
            blnBlockOfComments = True
            Exit Sub
        ElseIf blnBlockOfComments Then
            If VB.Left(strFixedupLine, 4) <> "=end" Then Exit Sub
            blnBlockOfComments = False
        End If

        ' Remove any comment to the right of the code.
        Call RemoveInlineCommentFrom(strFixedupLine)

        If strFixedupLine = "" Then
            ' Blank line; leave it in.
        Else
            If InStr(strFixedupLine, "require ") = 1 Then
                ' Position 10 is the first character after "require" plus a space and an opening
                ' quote. For example, "require 'sketchup.rb'" matches and "require sketchup.rb"
                ' does not.
                If InStr(UCase(strFixedupLine), "SKETCHUP.RB") = 10 Then
                    If InStr(UCase(strNextLine), "DEBUGGIFIER.RB") = 0 Then
                        blnInsertDebuggifierMethods = True
                    End If
                End If
            End If
            ' Remember the class declaration.
            If blnThisLineIsClassDeclaration(strFixedupLine) = True Then
                strClassDec = RightOfCharacter(Trim(strFixedupLine), " ", False)
            End If
            ' A new method: decide whether to debuggify it.
            If (blnMethodsHaveBeenSelected = True) Or (blnBreakpointsHaveBeenSelected = True) Then
                If InStr(strFixedupLine, "def ") = 1 Then
                    Call ProcessDefMethod()
                End If
            End If

            blnSkipThis = False

            ' FIND EXISTING DEBUG LINES; THEY ARE DELETED WHEN UNDEBUGGIFYING
            intPosition = InStr(strThisLine, "  Debuggifier.dfr")
            If intPosition > 0 Then Call UndebuggifyThisLineMaybe()
            intPosition = InStr(strThisLine, "require ")
            If intPosition > 0 Then
                intPosition = InStr(strThisLine, "Debuggifier.rb")
                If intPosition > 0 Then Call UndebuggifyThisLineMaybe()
            End If

            ' Still, we will skip certain conditions
            ' skip major comments
            ' skip the ends of previous added sections
            If blnDoNotPrintAddedLine = False And blnStartPrintingNewInfo = True And blnDeleteOld = False Then
                blnSkipThis = blnShouldSkip()
                If blnSkipThis = True Then
                    strMyPrint = ""
                Else
                    ' The text is capped at 255 characters, and quotes and # are blanked so it can
                    ' sit inside a single-quoted Ruby literal. For example, x = "a" becomes x =  a
                    ' .
                    strPrintWhat = VB.Left(strFixedupLine, 255)
                    strPrintWhat = Replace(strPrintWhat, strQQ, " ")
                    strPrintWhat = Replace(strPrintWhat, strQ, " ")
                    strPrintWhat = Replace(strPrintWhat, "#", " ")
                    ' The result has the form of the 32-space indent, then Debuggifier.dfrMyPrint,
                    ' then the quoted statement. InsertTargetFileLineNumber later adds the output
                    ' line number to it in PrintIt.
                    strMyPrint = strSpaces & "Debuggifier." & strPrintDebugMethod & " '" & strPrintWhat & "'"
                    '################################################################################################
                    ' Identify the type of ruby statement: assignment, if, ternary if, while, case
                    ' and generate the lines that show its variables.
                    strC = strFixedupLine
                    Call FindStatementType()
                    Call ProcessStatementType()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepares a run: it resets counters and flags, checks the file names, reloads the source,
    ''' recreates the output file and builds the operator table. intErrCode becomes 0 only when
    ''' every step is reached.
    ''' </summary>
    Private Sub ProcInit()
        Dim intX As Short
        Dim strY As String = ""
        blnDBMethodWritten = False
        blnInsertDebuggifierMethods = False
        blnInsertBreakpoint = False
        blnNoDebugMethod = False
        ' intErrCode is set to nonzero first, so each GoTo exit leaves the caller with a failure
        ' code.
        intErrCode = 22 'illegal function call

        blnStartPrintingNewInfo = False
        Call ShowHourglass()
        lngLinesIn = 0
        lngLinesAdded = 0
        lngLinesOutput = 0
        lngTargetFileLineNumber = 0
        lngDebugLinesInSourceFile = 0

        If UCase(strFilename) = UCase(strFilenameOut) Then
            ' The names are compared without regard to case. Any answer other than Yes, including
            ' Cancel, abandons the run.
            istop = MsgBox("SOURCE AND OUTPUT FILES HAVE THE SAME NAME, PROCEED?", MsgBoxStyle.YesNoCancel, strAppTitle)
            If istop <> MsgBoxResult.Yes Then GoTo exit_ProcInit
        End If
        strA = UCase(Dir(strFilename))
        If strA = "" Then
            Call MsgBox("Source file not found=" & strFilename)
            GoTo exit_ProcInit
        End If

        ' The output always uses file number 3. Closing it first releases any handle left from an
        ' earlier run before the Kill and FileOpen.
        intOutFileNumber = 3
        ReadFileIntoMemory(strFilename)
        strY = Dir(strFilenameOut)
        FileClose(intOutFileNumber)

        ' An existing output file is deleted, then opened again for output, so each run starts
        ' with an empty target.
        If strY <> "" Then Kill(strFilenameOut)
        FileOpen(intOutFileNumber, strFilenameOut, OpenMode.Output, OpenAccess.Default)
        lngDebugLinesInSourceFile = 0

        ' The table lists each longer operator before any shorter one it begins with, such as ===
        ' before ==, **= before *=, and <=> before <= before <. It holds 20 entries, so
        ' intOperatorCount ends at 20, and a plain = is not among them.
        intX = 1 : straryOperators(intX) = "===" : intX += 1 : straryOperators(intX) = "=="
        intX += 1 : straryOperators(intX) = "!="
        intX += 1 : straryOperators(intX) = ".eql?"
        intX += 1 : straryOperators(intX) = ".equal"
        intX += 1 : straryOperators(intX) = "+="
        intX += 1 : straryOperators(intX) = "-="
        intX += 1 : straryOperators(intX) = "**="
        intX += 1 : straryOperators(intX) = "*="
        intX += 1 : straryOperators(intX) = "/="
        intX += 1 : straryOperators(intX) = "%="
        intX += 1 : straryOperators(intX) = "<=>"
        intX += 1 : straryOperators(intX) = ">="
        intX += 1 : straryOperators(intX) = "<="
        intX += 1 : straryOperators(intX) = ">"
        intX += 1 : straryOperators(intX) = "<"
        intX += 1 : straryOperators(intX) = "?"
        intX += 1 : straryOperators(intX) = "#{"
        intX += 1 : straryOperators(intX) = "{"
        intX += 1 : straryOperators(intX) = "}"
        intOperatorCount = intX

        intErrCode = 0
        Exit Sub
' This label is reached only through GoTo, after a refused confirmation or a missing source file.
exit_ProcInit:
        Call ShowNormalPointer()
    End Sub

    ''' <summary>
    ''' Writes everything for the current line in a fixed order. First comes any breakpoint call,
    ''' then the source line, then the trace line with its left, middle and right variable lines. A
    ''' case line is written after its trace, and any Debuggifier require comes last.
    ''' </summary>
    Private Sub PrintIt()
        Dim intIndex As Short
        Dim strX As String = ""
        If blnInsertBreakpoint = True And blnDeleteOld = False Then
            lngTargetFileLineNumber = lngTargetFileLineNumber + 1
            ' When the next input line is already a dfrMyPrint call, the break line is a copy of
            ' it with the method renamed to dfrBreak.
            If InStr(strNextLine, strPrintDebugMethod) > 0 Then
                strX = Replace(strNextLine, strPrintDebugMethod, strBreakMethod)
            Else
                ' Quotes become q and Q so the code can be quoted as one Ruby string. For example,
                ' puts "hi" becomes puts QhiQ.
                strX = Replace(strNextLine, strQ, "q")
                strX = Replace(strX, strQQ, "Q")
                If strBreakpointCode <> "" Then
                    ' strBreakMethod ends in a space, so this gives Debuggifier.dfrBreak followed
                    ' by a quoted " at <code> <next line>". The next line keeps its original
                    ' indentation inside the quotes.
                    strX = strSpaces & "Debuggifier." & strBreakMethod & strQ & " at " & Trim(strBreakpointCode) & " " & strX & strQ
                Else
                    strX = strSpaces & "Debuggifier." & strBreakMethod & " " & strQ & strX & strQ
                End If
            End If
            PrintLine(intOutFileNumber, strX)
            lngLinesOutput = lngLinesOutput + 1
            lngLinesAdded = lngLinesAdded + 1
            blnInsertBreakpoint = False
        End If

        ' Case lines are held back here and written after their trace lines further down.
        If blnIsCaseStatement = False Then
            If blnAlreadyPrintedBegin = False Then
                If blnDoNotPrintAddedLine = False Then
                    PrintLine(intOutFileNumber, strThisLine)
                    lngLinesOutput = lngLinesOutput + 1
                    lngTargetFileLineNumber = lngTargetFileLineNumber + 1 'JANUARY, 2012
                End If
                ' Lines removed in Undebuggify mode are still counted as input lines.
                lngLinesIn = lngLinesIn + 1
                Call ShowWarnings()
            Else
                If VB.Left(strFixedupLine, 5) = "begin" Then blnAlreadyPrintedBegin = False 'JANUARY, 2012
            End If
        End If

        If strMyPrint <> "" And blnNoDebugMethod = False And blnDoNotPrintAddedLine = False And blnStartPrintingNewInfo = True Then
            ' The counter advances before the number is inserted, so each trace call carries its
            ' own output line number. After 10 written lines, the trace reads 11.
            lngTargetFileLineNumber = lngTargetFileLineNumber + 1 'JANUARY, 2012
            Call InsertTargetFileLineNumber(strMyPrint)
            PrintLine(intOutFileNumber, strMyPrint)
            lngLinesOutput = lngLinesOutput + 1
            lngLinesAdded = lngLinesAdded + 1
            ' A nonempty strShowLHS means ProcessStatementType found at least one variable for
            ' that side. The loop writes one line per variable.
            If strShowLHS <> "" Then
                For intIndex = 1 To intArgCountLHS
                    strShowLHS = straryLHSVarEval(intIndex)
                    PrintLine(intOutFileNumber, strShowLHS)
                    lngLinesOutput = lngLinesOutput + 1
                    lngLinesAdded = lngLinesAdded + 1
                    lngTargetFileLineNumber = lngTargetFileLineNumber + 1 'JANUARY, 2012
                Next
            End If

            If strShowMID <> "" Then
                For intIndex = 1 To intArgCountMID
                    strShowMID = straryMIDVarEval(intIndex)
                    PrintLine(intOutFileNumber, strShowMID)
                    lngLinesOutput = lngLinesOutput + 1
                    lngLinesAdded = lngLinesAdded + 1
                    lngTargetFileLineNumber = lngTargetFileLineNumber + 1 'JANUARY, 2012
                Next
            End If

            If strShowRHS <> "" Then
                For intIndex = 1 To intArgCountRHS
                    strShowRHS = straryRHSVarEval(intIndex)
                    PrintLine(intOutFileNumber, strShowRHS)
                    lngLinesOutput = lngLinesOutput + 1
                    lngLinesAdded = lngLinesAdded + 1
                    lngTargetFileLineNumber = lngTargetFileLineNumber + 1 'JANUARY, 2012
                Next
            End If
        End If

        ' Case statements are copied after their trace lines.
        If blnIsCaseStatement = True Then
            PrintLine(intOutFileNumber, strThisLine)
            lngLinesOutput = lngLinesOutput + 1
            lngLinesIn = lngLinesIn + 1
            lngTargetFileLineNumber = lngTargetFileLineNumber + 1 'JANUARY, 2012
        End If

        ' This runs after the "require 'sketchup.rb'" line has been written, so the Debuggifier
        ' require follows it directly.
        If blnInsertDebuggifierMethods = True Then
            Call InsertDebuggifierMethods()
            blnInsertDebuggifierMethods = False
        End If
    End Sub

    Private Sub ShowWarnings()
        Dim strX As String = ""

        If blnDoNotPrintAddedLine = False Then
            If strMyPrint <> "" Then
                strX = strThisLine
                Call RemoveInlineCommentFrom(strX)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts each existing trace or Debuggifier require line. In Debuggify mode it only marks the
    ''' line as skipped, so no new trace is added to it.
    ''' </summary>
    Private Sub UndebuggifyThisLineMaybe()
        blnSkipThis = True
        lngDebugLinesInSourceFile = lngDebugLinesInSourceFile + 1
        If blnDeleteOld = False Then Exit Sub
        ' In Undebuggify mode the line is dropped and its count undone, unless it starts with "def
        ' ". Such a def line stays in the output and remains counted.
        If VB.Left(Trim(strThisLine), 4) <> "def " Then
            blnDoNotPrintAddedLine = True
            lngDebugLinesInSourceFile = lngDebugLinesInSourceFile - 1
        End If
    End Sub

    'Remember, this sub is called while processing each line of ruby code sequentially.
    '   Prints the statement followed by the evaluation of its variables.
    Private Function strMakeMyPrint(ByRef strX As String, ByVal strAbbr As String, ByVal strLRM As String) As String
        Dim strMyMisc As String = ""

        ' This prefix is the indent, then Debuggifier.dfrMyPrint, then an opening quote and 13
        ' spaces. strProcessMultipleArguments appends the side label and variable to it.
        strMyMisc = strSpaces & "Debuggifier." & strPrintDebugMethod & " " & strQ & "             "
        strX = Replace(strX, strQ, "~")
        strX = Replace(strX, strQQ, "~")
        strX = strProcessParentheses(strX, strMyMisc, strAbbr, strLRM)
        strX = strProcessMultipleArguments(strX, strMyMisc, strAbbr, strLRM)
        strMakeMyPrint = strX
    End Function

    ' Will strip any braces to extract the body of the expression in #{}
    Private Function strStripBracedExpression(ByRef strX As String) As String
        Dim intx As Short
        Dim inty As Short
        Dim strReturn As String = ""

        If blnIsAssignmentStatement = False Then
            strStripBracedExpression = strReturn
            Exit Function
        End If
        ' Because strX is ByRef, the caller's string is replaced along with the returned value.
        intx = InStr(strX, "#{")
        If intx > 0 Then
            'Basic strategy; extracts the string value
            inty = InStr(strX, "}")
            strX = Trim(Mid(strX, intx + 2, inty - intx - 2))
            If Microsoft.VisualBasic.Left(strX, 1) = "(" AndAlso Microsoft.VisualBasic.Right(strX, 1) = ")" Then
                strX = Mid(strX, 2, Len(strX) - 2)
            End If
        End If
        strReturn = strX
        strStripBracedExpression = strReturn
    End Function

    ''' <summary>
    ''' For if statements, removes the leading if keyword and blanks one closing parenthesis. Other
    ''' statement types get back just the trimmed input.
    ''' </summary>
    Private Function strProcessParentheses(ByRef strX As String, ByVal strY As String, ByVal strAbbr As String, ByVal strLRM As String) As String
        Dim intIndex As Short
        Dim strReturn As String = ""
        strX = Trim(strX)
        If blnIsIfStatement = True Then
            If InStr(strX, " ") > 0 Then
                ' Mid from 4 drops "if" and the following space. For example, "if x > 1" becomes
                ' "x > 1".
                If VB.Left(strX, 2) = "if" Then
                    strX = Trim(Mid(strX, 4))
                ElseIf VB.Left(strX, 3) = "if(" Then
                    'Ruby allows this, 
                    '1. find first left parenthesis. Is it immediately after 'if' keyword?
                    '2. if so, find its matching right parenthesis, preceeding "then"
                    '3. everything else afterward will be the Boolean expression.
                    strX = Trim(Mid(strX, 4))
                    strX = strRemoveLastOccurenceOf(strX, ")")
                End If
            End If
            ' If the expression starts with "(", blank out the first ")" or drop the "(".
            ' Otherwise blank out the first ")".
            If InStr(strX, "(") = 1 Then
                intIndex = InStr(strX, ")")
                If intIndex > 0 Then
                    Mid(strX, intIndex, 1) = " "
                    strX = Trim(strX)
                Else
                    strX = Mid(strX, 2)
                    strX = Trim(strX)
                End If
            Else
                intIndex = InStr(strX, ")")
                If intIndex > 0 Then
                    Mid(strX, intIndex, 1) = " "
                    strX = Trim(strX)
                Else
                    strX = Trim(strX)
                End If
            End If
        End If
        strReturn = strX
        strProcessParentheses = strReturn
    End Function

    ''' <summary>
    ''' Breaks an expression into variable names and writes one trace line per name into the LHS,
    ''' MID or RHS array, as chosen by strLRM. It records the count for that side and returns the
    ''' first line, or an empty string when nothing qualifies.
    ''' </summary>
    Private Function strProcessMultipleArguments(ByRef strX As String, ByVal strY As String, ByVal strAbbr As String, ByVal strLRM As String) As String
        Dim blnIsNumeric As Boolean
        Dim strReturn As String = ""
        Dim strVariable1 As String = ""
        Dim strOriginalStringX As String = ""
        Dim intArgCount As Short = 0

        ' Process to extract independant variable names from the expression.
        ' Must process a line with one or more variable names whether there
        ' are commas or not. Multiple variable names seem always to be
        ' separated by commas or operators.
        strOriginalStringX = strX
        ' The loop ends only once FindNextVariable has consumed strX down to an empty string.
        While strX <> ""
            Call FindNextVariable(strX, strVariable1)
            ' Begin filtering keywords
            If strVariable1 = "then" Then strVariable1 = ""
            If strVariable1 = "elsif" Then strVariable1 = ""
            If strVariable1 = "if" Then strVariable1 = ""
            If strVariable1 = "do" Then strVariable1 = ""
            If strVariable1 = "nil" Then strVariable1 = ""
            If strVariable1 = "true" Then strVariable1 = ""
            If strVariable1 = "false" Then strVariable1 = ""
            If strVariable1 = "and" Then strVariable1 = ""
            If strVariable1 = "or" Then strVariable1 = ""
            If strVariable1 = "not" Then strVariable1 = ""
            'End filtering keywords
            If strVariable1 = "file_loaded" Then strVariable1 = ""
            blnIsNumeric = IsNumeric(strVariable1)
            ' Numbers and tokens starting with a digit are also dropped, so only identifiers
            ' produce trace lines.
            If blnIsNumeric = False And strVariable1 <> "" And blnHasLeadingNumber(strVariable1) = False Then
                If strLRM = "L" Then
                    If Trim(strVariable1) <> "" Then
                        intArgCount = intArgCount + 1
                        ' For variable x with label EQ, this gives Debuggifier.dfrMyPrint '
                        ' EQ LHS ' , x,'x'. That is a call with a label, the value of x and the
                        ' name x.
                        straryLHSVarEval(intArgCount) = strY & strAbbr & " " & strLRM & "HS " & strQ & " , " & strVariable1 & "," & strQ & strVariable1 & strQ
                    End If
                End If
                If strLRM = "R" Then
                    If Trim(strVariable1) <> "" Then
                        intArgCount = intArgCount + 1
                        straryRHSVarEval(intArgCount) = strY & strAbbr & " " & strLRM & "HS " & strQ & " , " & strVariable1 & "," & strQ & strVariable1 & strQ
                    End If
                End If
                If strLRM = "M" Then
                    If Trim(strVariable1) <> "" Then 'December, 2011
                        intArgCount = intArgCount + 1
                        straryMIDVarEval(intArgCount) = strY & strAbbr & " MIDDLE " & strQ & " , " & strVariable1 & "," & strQ & strVariable1 & strQ
                    End If
                End If
                ' Once the count passes the limit, the user is told the expression and the limit,
                ' and mStop is called.
                If intArgCount > C_VARS_PER_SIDE_MAX Then
                    strErrMsg = "Too many variables in expression " & strOriginalStringX & vbCrLf
                    strErrMsg = strErrMsg & "Limit is " & Str(C_VARS_PER_SIDE_MAX)
                    Call MsgBox(strErrMsg, MsgBoxStyle.Critical, strAppTitle)
                    Call mStop()
                End If
            End If
        End While
        ' The count is stored for the side processed, so PrintIt writes exactly this many lines
        ' for it.
        If strLRM = "L" Then
            intArgCountLHS = intArgCount
            If intArgCountLHS > 0 Then strReturn = straryLHSVarEval(1)
        End If
        If strLRM = "R" Then
            intArgCountRHS = intArgCount
            If intArgCountRHS > 0 Then strReturn = straryRHSVarEval(1)
        End If
        If strLRM = "M" Then
            intArgCountMID = intArgCount
            If intArgCountMID > 0 Then strReturn = straryMIDVarEval(1)
        End If
        strProcessMultipleArguments = strReturn
    End Function

    ''' <summary>
    ''' Splits the trimmed statement into left, middle and right parts according to the
    ''' statement-type flags, and builds trace lines for each part. Each flag is tested on its own,
    ''' in the order assignment, if, ternary, while, case.
    ''' </summary>
    Private Sub ProcessStatementType()
        Dim intx As Short

        ' The LHS value has to be gotten first since it is saved in a global variable, strShowLHS.

        ' ASSIGNMENT STATEMENT #== PROCESS ASSIGNMENT LHS vs RHS EXPRESSIONS
        If blnIsAssignmentStatement = True Then
            blnProcessed = True
            ' strFixedupLine is passed ByRef, so a line containing #{...} is cut down to the
            ' braced body before the split at "=" below.
            strShowLHS = strStripBracedExpression(strFixedupLine)
            ' The left side is cut at "=", then at "+" and at "-". For example, "x += 1" keeps
            ' only x.
            strShowLHS = Trim(LeftOfCharacter(strFixedupLine, "=", False))
            'multi-variable form not tested
            strShowLHS = Trim(LeftOfCharacter(strShowLHS, "+", False))
            'multi-variable form not tested
            strShowLHS = Trim(LeftOfCharacter(strShowLHS, "-", False))
            'strMakeMyPrint modifies; it processes the multiple b4 it gets overwritten with the RHS
            strShowLHS = strMakeMyPrint(strShowLHS, "EQ", "L")
            'from strMakeMyPrint; single or first only not multiple value
            strShowLHS = straryLHSVarEval(1)
            strShowRHS = Trim(RightOfCharacter(strFixedupLine, "=", False))
            strShowRHS = strMakeMyPrint(strShowRHS, "EQ", "R")
            'from strMakeMyPrint; single or first only not multiple value
            strShowRHS = straryRHSVarEval(1)
        End If

        ' IF STATEMENT #== PROCESS IF EXPRESSION
        If blnIsIfStatement = True Then
            blnProcessed = True
            ' intOperatorPosition and intOperatorLength come from FindStatementType. For "if a >=
            ' b then", the left part "if a " yields a, and the right part " b then" yields b,
            ' since "then" is filtered.
            strShowLHS = Microsoft.VisualBasic.Left(strFixedupLine, intOperatorPosition - 1)
            strShowLHS = strMakeMyPrint(strShowLHS, "IF", "L")
            'from strMakeMyPrint; single or first only not multiple value
            strShowLHS = straryLHSVarEval(1)

            intx = InStr(Trim(strShowLHS), "if")
            If intx = 1 Then
                strShowLHS = Microsoft.VisualBasic.Left(strShowLHS, intx) & Mid(strShowLHS, intx + 3)
            End If

            strShowRHS = Mid(strFixedupLine, intOperatorPosition + intOperatorLength)
            strShowRHS = strMakeMyPrint(strShowRHS, "IF", "R")
            'from strMakeMyPrint; single or first only not multiple value
            strShowRHS = straryRHSVarEval(1)

            If InStr(strShowLHS, "elsif,") > 0 Then
                strShowLHS = ""
            End If
        End If

        ' TERNARY IF STATEMENT #== PROCESS TERNARY IF EXPRESSION 
        If blnIsTernaryIfStatement = True Then
            blnProcessed = True

            ' The condition is the text before intTernary1. The middle part runs from after
            ' intTernary2 up to intTernary3, and the right part follows intTernary3.
            strShowLHS = Microsoft.VisualBasic.Left(strFixedupLine, intTernary1 - 1)
            strShowLHS = strMakeMyPrint(strShowLHS, "? ", "L")
            'from strMakeMyPrint; single or first only not multiple value
            strShowLHS = straryLHSVarEval(1)

            strShowMID = Mid(strFixedupLine, intTernary2 + 1, intTernary3 - intTernary2 - 1)
            strShowMID = strMakeMyPrint(strShowMID, "? ", "M")
            'from strMakeMyPrint; single or first only not multiple value
            strShowMID = straryMIDVarEval(1)
            strShowRHS = Mid(strFixedupLine, intTernary3 + 1)
            strShowRHS = strMakeMyPrint(strShowRHS, "? ", "R")
            'from strMakeMyPrint; single or first only not multiple value
            strShowRHS = straryRHSVarEval(1)
        End If

        ' WHILE STATEMENT STATEMENT #== PROCESS WHILE EXPRESSION,
        ' Understand that it functions as an if statement
        If blnIsWhileStatement = True Then
            blnProcessed = True
            strShowLHS = Microsoft.VisualBasic.Left(strFixedupLine, intOperatorPosition - 1)
            ' Mid from 7 drops "while" and its space. "while i < n" gives i on the left and n on
            ' the right.
            strShowLHS = Trim(Mid(strShowLHS, 7))

            strShowLHS = strMakeMyPrint(strShowLHS, "WHILE", "L")
            'from strMakeMyPrint; single or first only not multiple value
            strShowLHS = straryLHSVarEval(1)
            strShowRHS = Mid(strFixedupLine, intOperatorPosition + intOperatorLength)
            strShowRHS = strMakeMyPrint(strShowRHS, "WHILE", "R")
            'from strMakeMyPrint; single or first only not multiple value
            strShowRHS = straryRHSVarEval(1)
        End If

        ' CASE STATEMENT #== PROCESS SIMILAR TO ASSIGNMENT. LHS AND RHS SETTINGS
        ' ON CASE SIDE, OPERATOR AND ON DECISION SIDE 
        If blnIsCaseStatement = True Then
            blnProcessed = True
            ' Mid from 6 drops "case" and its space. Subtracting 6 from the operator position,
            ' which is counted in the full line, keeps only the text before the operator. "case a
            ' == b" gives a.
            strShowLHS = Trim(Mid(strFixedupLine, 6))
            If intOperatorPosition > 0 Then
                strShowLHS = Microsoft.VisualBasic.Left(strShowLHS, intOperatorPosition - 6)
                strShowLHS = strMakeMyPrint(strShowLHS, "CASE", "L")
                'from strMakeMyPrint; single or first only not multiple value
                strShowLHS = straryLHSVarEval(1)
            Else
                strShowLHS = ""
                istop = 2
            End If
            If intOperatorPosition > 0 Then
                ' The right part starts at the operator itself, so for "case a == b" it is "== b".
                strShowRHS = Mid(strFixedupLine, intOperatorPosition)
                strShowRHS = strMakeMyPrint(strShowRHS, "CASE", "R")
                'from strMakeMyPrint; single or first only not multiple value
                strShowRHS = straryRHSVarEval(1)
            Else
                strShowRHS = ""
                istop = 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides whether the method beginning on this def line gets trace lines. The choice lasts
    ''' until the next def line.
    ''' </summary>
    Private Sub ProcessDefMethod()
        ' Start printing debug lines for this method, unless the line after
        ' the def line is #NODEBUGPLEASE.

        blnStartPrintingNewInfo = False
        ' Only the first 14 characters of the trimmed next line are compared in upper case, so
        ' "#nodebugplease" also works.
        If VB.Left(UCase(Trim(strNextLine)), 14) <> "#NODEBUGPLEASE" Then
            blnStartPrintingNewInfo = True
            blnInsertBreakpoint = False
        Else
            ' FindStatementType clears blnNoDebugMethod again when it reads the next def line
            ' that is traced.
            blnNoDebugMethod = True
        End If

    End Sub

    ''' <summary>
    ''' Returns True for lines that should get no trace line. It also returns True when
    ''' UndebuggifyThisLineMaybe has already flagged the line, because it returns the shared
    ''' blnSkipThis.
    ''' </summary>
    Private Function blnShouldSkip() As Boolean
        blnShouldSkip = False
        ' Tests look only at leading characters, so any line starting with these letters is
        ' skipped. For example, "endpoint = 3" counts as an end line.
        If Microsoft.VisualBasic.Left(strFixedupLine, 1) = "#" Then blnSkipThis = True
        If Microsoft.VisualBasic.Left(strFixedupLine, 3) = "end" Then blnSkipThis = True 'Dec, 2011
        If Microsoft.VisualBasic.Left(strFixedupLine, 4) = "else" Then blnSkipThis = True 'Dec, 2011
        If Microsoft.VisualBasic.Left(strFixedupLine, 5) = "begin" Then blnSkipThis = True 'JANUARY, 2012
        If Microsoft.VisualBasic.Left(strFixedupLine, 6) = "rescue" Then blnSkipThis = True 'Dec, 2011
        If Microsoft.VisualBasic.Left(strFixedupLine, 6) = "return" Then blnSkipThis = True 'Dec, 2011
        Return blnSkipThis
    End Function

    Private Sub cmdMethods_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMethods.Click
        ' strTypeToSelect tells the modal lists form which selection to offer.
        strTypeToSelect = "Methods"
        frmDebuggifierLists.ShowDialog()
    End Sub

    Private Sub cmdBreakpoints_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBreakpoints.Click
        strTypeToSelect = "Breakpoints"
        frmDebuggifierLists.ShowDialog()
    End Sub

    Private Sub cmdDebuggify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDebuggify.Click
        blnDeleteOld = False

        ' Process the file line by line.
        Call ProcessThisFile1()
    End Sub

    ''' <summary>
    ''' Loads line intWhichLine and its successor into the shared line variables, and expands each
    ''' tab to four spaces. A line longer than 512 characters only triggers a warning and is still
    ''' processed.
    ''' </summary>
    Private Sub GetThisLine(ByVal intWhichLine As Short)
        Dim intLen As Short
        strThisLine = straryLines(intWhichLine)
        intLen = Len(strThisLine)
        If intLen > 512 Then Call MsgBox("Line length is " & Str(intLen) & vbCrLf & " File format probably is wrong...", MsgBoxStyle.Critical, strAppTitle)
        strOriginalLine = straryOriginalLines(intWhichLine)
        strThisLine = Replace(strThisLine, vbTab, "    ")
        ' The successor is read for every line, including the last, so straryLines needs an entry
        ' one past the last source line.
        strNextLine = straryLines(intWhichLine + 1)
    End Sub


    ''' <summary>
    ''' Inserts the current target line number as a string term right after the dfrMyPrint name and
    ''' the character that follows it. A line without that name is left unchanged.
    ''' </summary>
    Private Sub InsertTargetFileLineNumber(ByRef strX As String)
        Dim intx, inty As Short
        Dim strLeft As String = ""
        Dim strRight As String = ""

        inty = InStr(strX, strPrintDebugMethod)
        If inty = 0 Then Exit Sub
        intx = inty + Len(strPrintDebugMethod)
        strLeft = Microsoft.VisualBasic.Left(strX, intx)
        strRight = Mid(strX, intx + 1)
        ' With number 11, "Debuggifier.dfrMyPrint 'x = 1'" becomes "Debuggifier.dfrMyPrint  ' 11 '
        ' + 'x = 1'", a Ruby string concatenation.
        strX = strLeft & " " & strQ & " " & Trim(Str(lngTargetFileLineNumber)) & " " & strQ & " + " & strRight
    End Sub

    Private Sub cmdUndebuggify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUndebuggify.Click
        blnDeleteOld = True
        ' Rewrite the file without all debuggification.
        Call ProcessThisFile1()
    End Sub

    Private Sub frmDebuggifierMain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim intKey As Short

        intKey = Asc(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Sets the quote characters, the trace and break method names, default file names and the
    ''' indent. GetSetup then replaces the defaults with the saved names before the source is
    ''' loaded.
    ''' </summary>
    Private Sub frmDebuggifierMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strBoxTitle As String = ""

        strVersionAndDate = "Version 2.03  February 3, 2012"
        strQ = "'"
        strQQ = Chr(34)
        blnLoaded = False
        strUniversalPath = "C:\Users\"
        strDir = strUniversalPath
        strFilename = strDir & "myrubyfile.rb"
        strFilenameOut = strDir & "myrubyfile.txt"
        strFilenameSetup = strUniversalPath & "DEBUGGIFIER_SETUP.TXT"
        strFilenamedbfrMyPrint = "dfrMyPrint.txt"
        ' The trace method name is the setup file name without its extension, which gives
        ' dfrMyPrint.
        strPrintDebugMethod = LeftOfCharacter(strFilenamedbfrMyPrint, ".", False)
        strBreakMethod = "dfrBreak "
        strAppTitle = "DEBUGGIFIER FOR RUBY "
        Me.Text = strAppTitle & "   " & strVersionAndDate
        Me.Refresh()
        ' 8 spaces doubled twice give the 32-space indent.
        strSpaces = "        "
        strSpaces = strSpaces & strSpaces
        strSpaces = strSpaces & strSpaces
        Call GetSetup()

        ' Keeps the upper bound of the line array as the line count limit.
        lngLineCountLimit = UBound(straryLines)

        If Dir(strFilename) <> "" Then
            ReadFileIntoMemory(strFilename)
            ShowInputLineCounts()
        End If
        SetFilenameFontSizes()
        blnLoaded = True
    End Sub

    Private Sub ShowInputLineCounts()
        strA = "Source file contained " & Trim(Str(lngSourcefileLinecount)) & " lines" & vbCrLf
        ' Before a run, this shows the existing trace line count left from the previous run, or
        ' zero.
        strA = strA & "Source file contained " & Trim(Str(lngDebugLinesInSourceFile)) & " debuggify lines"
        lblLineCount.Text = strA
    End Sub

    Private Sub ShowOutputLineCounts()
        strA = Trim(Str(lngLinesOutput)) & " lines written to target file" & vbCrLf
        lblResults.Text = strA
    End Sub

    ''' <summary>
    ''' Reads three lines in order: a directory, the source file name and the output file name. A
    ''' missing file and a read error each show a message and fall through to the same close.
    ''' </summary>
    Private Sub GetSetup()
        On Error GoTo errorhandler2
        FileOpen(1, strFilenameSetup, OpenMode.Input)
        On Error GoTo errorhandler1
        strThisLine = LineInput(1)
        strDir = strThisLine

        strThisLine = LineInput(1)
        strFilename = strThisLine
        txtInfile.Text = strFilename
        ' The browse folder is taken from the source file's path, not from the first line.
        ' PutSetup writes this folder back as that first line.
        strDirPlugins = PathExtract(strFilename)

        strThisLine = LineInput(1)
        strFilenameOut = strThisLine
        txtOutfile.Text = strFilenameOut

        ' These flags are set only when all three lines were read, so methods are traced by
        ' default.
        blnMethodsHaveBeenSelected = True
        blnBreakpointsHaveBeenSelected = False
        On Error GoTo 0
        FileClose(1)
exit_GetSetup:
        FileClose(1)
        Exit Sub
errorhandler1:
        Call MsgBox("Error reading from setup file, proceeding anyway...")
        GoTo exit_GetSetup
errorhandler2:
        Call MsgBox("Setup file " & strFilenameSetup & " not found, proceeding anyway...")
        GoTo exit_GetSetup
    End Sub

    ''' <summary>
    ''' Writes the three lines in the same order that GetSetup reads them.
    ''' </summary>
    Private Sub PutSetup()
        On Error GoTo errorhandler2
        FileOpen(1, strFilenameSetup, OpenMode.Output)
        On Error GoTo errorhandler1
        PrintLine(1, strDirPlugins)
        PrintLine(1, strFilename)
        PrintLine(1, strFilenameOut)
        On Error GoTo 0
        FileClose(1)
        Exit Sub
errorhandler1:
        Call MsgBox("Error printing to setup file, proceeding anyway...")
        Exit Sub
errorhandler2:
        Call MsgBox("Setup file not found, proceeding anyway...")
        Exit Sub
    End Sub

    Private Sub frmDebuggifierMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Closing the form runs the same exit path as the Exit button, saving the setup first.
        Call cmdExit_Click()
    End Sub

    Private Sub SetFilenameFontSizes()
        ' The local strFilename reads the text boxes, not the stored file names.
        Dim strFilename As String = ""
        strFilename = txtInfile.Text
        Call AdjustFontSize(txtInfile, strFilename)
        strFilename = txtOutfile.Text
        Call AdjustFontSize(txtOutfile, strFilename)
    End Sub

    ''' <summary>
    ''' Estimates the text width as characters times point size, and steps the font down 2 points
    ''' while the estimate is above 900. It then steps the font up 2 points while the estimate is
    ''' below 500, with each loop stopping after six passes. An 80-character path at 12 pt gives
    ''' 960, drops to 10 pt and 800, and stops.
    ''' </summary>
    Private Sub AdjustFontSize(ByRef tb As TextBox, ByRef strX As String)
        Dim intLen As Short
        Dim intSize As Short
        Dim intSpace As Short
        Dim intLoopCount As Short = 0
        intLen = Len(strX)
        intSize = Math.Round(tb.Font.SizeInPoints)   ' Font size min is 8 pts. Max is 14 pts.
        intSpace = intLen * intSize
        While intSpace > 900
            If intSize < 8 Then
                tb.Font = FontChangeSize(tb.Font, 8.0)
                intSpace = 700
            Else
                tb.Font = FontChangeSize(tb.Font, tb.Font.SizeInPoints - 2)
            End If
            intSize = Math.Round(tb.Font.SizeInPoints)
            intSpace = intLen * intSize
            intLoopCount += 1
            If intLoopCount > 5 Then Exit Sub
        End While
        intLoopCount = 0
        While intSpace < 500
            If intSize > 14 Then
                tb.Font = FontChangeSize(tb.Font, 14.0)
                intSpace = 700
            Else
                tb.Font = FontChangeSize(tb.Font, tb.Font.SizeInPoints + 2)
            End If
            intSize = Math.Round(tb.Font.SizeInPoints)
            intSpace = intLen * intSize
            intLoopCount += 1
            If intLoopCount > 5 Then Exit While
        End While
    End Sub

    ''' <summary>
    ''' Only an existing file is accepted, and it is reloaded. Unlike browsing, this keeps the
    ''' method and breakpoint selections.
    ''' </summary>
    Private Sub txtInfile_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInfile.Leave
        If Dir(txtInfile.Text) <> "" Then
            strFilename = txtInfile.Text
            ReadFileIntoMemory(strFilename)
            ShowInputLineCounts()
        Else
            Call MsgBox("file not found, not changed", MsgBoxStyle.Exclamation, My.Application.Info.Title)
            txtInfile.Text = strFilename
        End If
    End Sub

    Private Sub txtOutfile_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutfile.Leave
        ' The output name is taken as typed, with no existence check.
        strFilenameOut = txtOutfile.Text
    End Sub

End Class
