' Scans a source file held in straryLines line by line and fills list boxes with the instance
' variables, method definitions, local variables, modules, classes and method blocks it finds,
' then lets the user pick entries from lstMethods. Load runs ProcessThisFile2, which passes each
' line through StripListInfoFromThisLine to the Add...ToListbox routines. These routines share the
' current line in strThisLine and hand text to each other through shared fields such as strA, strB
' and strC. Block and brace counters record which method a local variable sits in. Select copies
' the chosen entries into a shared methods or breakpoints array, chosen by strTypeToSelect, and
' the next Load reselects them.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Public Class frmDebuggifierLists
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Set True by ProcessThisFile2 before the scan; the list-building calls in
	''' StripListInfoFromThisLine run only while it is set.
	''' </summary>
	Dim blnConvert As Boolean
	Dim lngLineCountMax As Integer
	
	Dim intVariableNumber As Short
	Dim intLineStart As Short
	Dim intLineEnd As Short
	Dim intStartOfElement As Short
	
	Dim intVarEnder As Short
	Dim intWhere As Short
	Dim istop As Short
	

	Dim intThisLineNumber As Short
	Dim intSituation As Short

	Dim intBlockCount As Short
	Dim intSubblockCount As Short
	''' <summary>
	''' Count of "def " lines seen so far, which is also the 1-based index of the current method's
	''' entry in lstBlocks.
	''' </summary>
	Dim intCurrentBlock As Short
	''' <summary>
	''' Net count of lines with "{" minus lines with "}", reset for each file but not for each
	''' method.
	''' </summary>
	Dim intCurrentSubblock As Short
	Dim intNextBlockLine As Short

	Dim sglBlockCount As Single

	Dim strOldPrintDebug As String
	Dim strOld As String
	Dim strNew As String
	
	Dim strA As String
	Dim strB As String
	Dim strD As String
	''' <summary>
	''' Current line with tabs widened to four spaces; the Add routines read it and
	''' AddInstanceVariablesToListbox rewrites it in place.
	''' </summary>
	Dim strThisLine As String

	Dim strNewMethod As String
	Dim strOldMethod As String
	Dim strRemainderOfLine As String

	Dim strMethodPrefix As String
	Dim strErrMsg As String
	Dim strBlockDescription As String
	Dim strBlockCount As String

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		ShowNormalPointer()
		' Closes file number 3 and leaves without touching the saved selections, so the previous
		' Select stays in force.
		FileClose(3)
		Close()
	End Sub

	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
		Dim intSelectedIdx, intCounter As Short
		
		' Both branches read lstMethods and store the selected items 1-based, in list order; that
		' order lets Load match them back in a single pass.
		If strTypeToSelect = "Methods" Then
			intMethodsSelectedCount = lstMethods.SelectedItems.Count
			intSelectedIdx = 0
			For intCounter = 1 To lstMethods.Items.Count
				If lstMethods.GetSelected(intCounter - 1) = True Then
					intSelectedIdx = intSelectedIdx + 1
					strarySelectedMethods(intSelectedIdx) = lstMethods.Items(intCounter - 1).ToString
				End If
			Next intCounter
			blnMethodsHaveBeenSelected = True
		End If
		
		If strTypeToSelect = "Breakpoints" Then
			intBreakpointsCount = lstMethods.SelectedItems.Count
			intSelectedIdx = 0
			For intCounter = 1 To lstMethods.Items.Count
				If lstMethods.GetSelected(intCounter - 1) = True Then
					intSelectedIdx = intSelectedIdx + 1
					straryBreakpoints(intSelectedIdx) = lstMethods.Items(intCounter - 1).ToString
				End If
			Next intCounter
			blnBreakpointsHaveBeenSelected = True
		End If
		Close()
	End Sub

	''' <summary>
	''' The scan needs straryLines and lngSourcefileLinecount filled by ReadFileIntoMemory; every
	''' list and counter is cleared first, so a second run does not pile onto the first.
	''' </summary>
	Private Sub ProcessThisFile2()
		Dim intCount As Short
		
		intSituation = 1
		ShowHourglass()
		' Dir returns an empty string when the path matches no file, and that case shows a message
		' and loads nothing.
		strA = UCase(Dir(strFilename))
		If strA = "" Then
			MsgBox("FILE NOT FOUND=" & strFilename)
		Else
			ReadFileIntoMemory(strFilename)
			
			blnConvert = True
			lstAtVariables.Items.Clear()
			lstMethods.Items.Clear()
			lstModules.Items.Clear()
			lstClasses.Items.Clear()
			lstLocalVariables.Items.Clear()
			lstBlocks.Items.Clear()
			lstSubblocks.Items.Clear()
			lstSysObj.Items.Clear()
			
			intVariableNumber = 0
			intCurrentBlock = 0
			intCurrentSubblock = 0
			' intCount is Short, so a line count over 32767 overflows it.
			For intCount = 1 To lngSourcefileLinecount
				intThisLineNumber = intCount
				StripListInfoFromThisLine(intCount)
			Next intCount
			
			
			' Str puts a leading space before positive numbers, which the separating space in each
			' label already allows for.
			lblInst.Text = "Instance variables  " & Str(lstAtVariables.Items.Count)
			lblLocal.Text = "Local Variables " & Str(lstLocalVariables.Items.Count)
			lblMethods.Text = "Methods " & Str(lstMethods.Items.Count)
			lblModules.Text = "Modules " & Str(lstModules.Items.Count)
			lblClasses.Text = "Classes " & Str(lstClasses.Items.Count)
			lblBlocks.Text = "Blocks " & Str(lstBlocks.Items.Count)
			lblSubblocks.Text = "Subblocks " & Str(lstSubblocks.Items.Count)
			Me.Refresh()
			' DoEvents lets the new labels and lists paint before the pointer is reset.
			System.Windows.Forms.Application.DoEvents()
		End If
		ShowNormalPointer()
	End Sub

	Private Sub StripListInfoFromThisLine(ByVal intWhichLine As Short)
		strThisLine = straryLines(intWhichLine) 'this includes delcaration tabs.
		' Widening tabs keeps column-based cuts in the later routines consistent however the
		' source was indented.
		strThisLine = Replace(strThisLine, vbTab, "    ")
		
		If Len(strThisLine) > 0 Then
			' Lines from "=begin" through the line before "=end" are skipped. The "=end" line
			' itself clears the flag and goes on to be scanned.
			If Strings.Left(strThisLine, 6) = "=begin" Then
				blnBlockOfComments = True
				Exit Sub
			End If
			If blnBlockOfComments Then
				If Strings.Left(strThisLine, 4) = "=end" Then
					blnBlockOfComments = False
				Else
					Exit Sub
				End If
			End If
			
			
			' look for {
			If blnThisLineIsNewBraceDeclaration Then
				intCurrentSubblock = intCurrentSubblock + 1
			End If
			If InStr(strThisLine, "}") > 0 Then
				intCurrentSubblock = intCurrentSubblock - 1
			End If

			
			
			If blnConvert Then
				
				' Instance variables go first because that pass turns each "@" into "~" to step
				' past it. The next replace turns them back before the other routines see the
				' line.
				AddInstanceVariablesToListbox()
				If intErrCode <> 0 Then Exit Sub
				
				strThisLine = Replace(strThisLine, "~", "@") 'to catch var names in prompt statements
				AddMethodDefinitionToListbox()
				If intErrCode <> 0 Then Exit Sub
				
				AddLocalVariablesToListbox()
				If intErrCode <> 0 Then Exit Sub
				
				
				AddModuleDefinitionToListbox()
				If intErrCode <> 0 Then Exit Sub
				
				AddClassDefinitionToListbox()
				If intErrCode <> 0 Then Exit Sub
				
			End If
		End If
	End Sub

	Private Sub AddMethodDefinitionToListbox()
		' This local hides the class field of the same name, so the field is never set here.
		Dim strNewMethod As String
		
		strNewMethod = ""
		
		If Strings.Left(Trim(strThisLine), 4) = "def " Then
			strA = Mid(Trim(strThisLine), 5)
			strOldMethod = strA
			intPosition = InStr(strOldMethod, "(")
			If intPosition > 0 Then
				strOldMethod = Strings.Left(strOldMethod, intPosition - 1)
			End If
			
			' A name that itself starts with "def " keeps it rather than doubling it.
			If InStr(Trim(strOldMethod), "def ") = 1 Then
				strNewMethod = strOldMethod
			Else
				strNewMethod = "def " & Trim(strOldMethod)
			End If

			
			lstMethods.Items.Add(strClassDec & "/" & strNewMethod)
			lstBlocks.Items.Add(strNewMethod & "/line " & Trim(Str(intThisLineNumber)))
			intCurrentBlock = intCurrentBlock + 1
		End If
	End Sub

	''' <summary>
	''' Besides answering, this leaves the module name in the shared strB, cut at intEndOfElement
	''' from GetEndOfElement; AddModuleDefinitionToListbox reads it right after.
	''' </summary>
	Private Function blnThisLineIsModuleDeclaration() As Boolean
		Dim strName As String

		strName = ""
		
		If Strings.Left(Trim(strThisLine), 7) = "module " Then
			blnThisLineIsModuleDeclaration = True
			strName = Mid(Trim(strThisLine), 8)
			GetEndOfElement(strName)
			strB = Strings.Left(strName, intEndOfElement)
		Else
			blnThisLineIsModuleDeclaration = False
		End If
		
	End Function

	Private Function blnThisLineIsNewBraceDeclaration() As Boolean
		Dim intA As Short
		
		intA = InStr(Trim(strThisLine), "{")
		If intA > 0 Then
			blnThisLineIsNewBraceDeclaration = True
		Else
			blnThisLineIsNewBraceDeclaration = False
		End If
		
	End Function

	Private Sub AddModuleDefinitionToListbox()
		If blnThisLineIsModuleDeclaration() Then
			lstModules.Items.Add(strB)
		End If
	End Sub

	Private Sub AddClassDefinitionToListbox()
		If blnThisLineIsClassDeclaration(strThisLine) Then
			' strClassDec is also the prefix AddMethodDefinitionToListbox puts on each lstMethods
			' entry.
			lstClasses.Items.Add(strClassDec)
		End If
	End Sub

	Private Sub AddInstanceVariablesToListbox()
		Dim intCount As Short
		
		Dim intWhereGoesNext As Short
		
		Dim strTrimmedName As String
		

		Dim strFirstLetter As String

		strTrimmedName = ""
		strFirstLetter = ""
		
		intCount = 1
		' Each pass takes the name after the first "@" and then replaces that "@" with "~", so the
		' next pass finds the following one. For "x = @a + @b" the passes add "@a", then "@b", and
		' the loop ends when nothing is left after an "@".
		Do 
			intCount = intCount + 1
			If intCount > 30000 Then
				MsgBox("ENDLESS LOOP 1", MsgBoxStyle.Critical, strAppTitle)
				mStop()
			End If
			
			intWhereGoesNext = InStr(strThisLine, "@")
			strB = RightOfCharacter(strThisLine, "@", False)
			If strB = "" Then Exit Do
			strA = LeftOfCharacter(strThisLine, "@", False)
			
			GetEndOfElement(strB)
			strTrimmedName = Strings.Left(strB, intEndOfElement)
			strFirstLetter = Strings.Left(strB, 1)
			' A name starting with an uppercase letter ends the whole scan of this line, so any
			' "@" names after it on the same line are not listed.
			If blnIsUppercase(strFirstLetter) Then
				Exit Sub
			End If
			
			FindInInstListbox("@" & strTrimmedName, intWhere)
			' An empty name or one already listed is not added, so each instance variable appears
			' once per file.
			If intEndOfElement > 0 Then
				If intWhere = -1 Then
					lstAtVariables.Items.Add("@" & strTrimmedName)
					intPosition = lstAtVariables.Items.Count
				End If
			End If
			
			If intWhereGoesNext = 1 Then
				strThisLine = "~" & Mid(strThisLine, 2)
			Else
				strThisLine = Strings.Left(strThisLine, intWhereGoesNext - 1) & "~" & Mid(strThisLine, intWhereGoesNext + 1)
			End If
			
		Loop 
	End Sub

	Private Sub AddLocalVariablesToListbox()
		Dim intCount As Short
		

		blnIsIfStatement = False
		blnIsAssignmentStatement = False
		blnIsMethodDefinition = False
		blnHasIteratorSymbols = False
		
		' strC is narrowed in place by each branch below, so a later branch works on what an
		' earlier one left.
		strC = strThisLine
		RemoveInlineCommentFrom(strC)
		strC = Replace(strC, vbTab, "    ")
		strC = strRemoveQuotesFrom(strC, True)
		If intErrCode = 5 Then Exit Sub
		strC = Trim(strC)
		If strC = "" Then Exit Sub
		FindStatementType()
		
		
		If blnIsIfStatement = False Then
			intPosition = InStr(strC, "=")
			If intPosition > 0 Then
				blnIsAssignmentStatement = True
			End If
		End If
		
		If blnIsAssignmentStatement = True Then
			If Strings.Left(strC, 1) <> "@" Then
				If Strings.Left(strC, 1) <> "$" Then
					strC = LeftOfCharacter(strC, "=", False)
					GetThisBlockInformation()
					lstLocalVariables.Items.Add(Trim(strC) & "/" & strBlockCount & "/" & strBlockDescription)
				End If
			End If
		End If
		
		
		If blnIsMethodDefinition Then
			strC = RightOfCharacter(strC, "(", False)
			strC = LeftOfCharacter(strC, ")", False)
			' FindNextVariable gives one name from the parameter text in strB per call, and the
			' loop stops when strB comes back empty.
			FindNextVariable(strC, strB)
			
			intCount = 0
			Do While strB <> ""
				GetThisBlockInformation()
				lstLocalVariables.Items.Add(Trim(strB) & "/" & strBlockCount & "/" & strBlockDescription)
				FindNextVariable(strC, strB)
				intCount = intCount + 1
				If intCount > 30000 Then
					MsgBox("ENDLESS LOOP 10", MsgBoxStyle.Critical, strAppTitle)
					mStop()
				End If
			Loop 
		End If
		
		
		
		If blnHasIteratorSymbols Then
			' The iterator variable is the text between the first pair of "|", so "each do |item|"
			' yields "item".
			strC = RightOfCharacter(strC, "|", False)
			strC = Trim(LeftOfCharacter(strC, "|", False))
			
			GetThisBlockInformation()
			lstLocalVariables.Items.Add(Trim(strC) & "/" & strBlockCount & "/" & strBlockDescription)
		End If
		
	End Sub

	''' <summary>
	''' With no method seen yet, the description and count keep their previous values; Load starts
	''' the description at "?".
	''' </summary>
	Private Sub GetThisBlockInformation()
		
		If intCurrentBlock > 0 Then
			strBlockDescription = lstBlocks.Items.Item(intCurrentBlock - 1).ToString
			' Block and depth combine as block plus depth over ten, so block 3 at depth 2 gives
			' 3.2; Trim removes the leading space Str adds.
			sglBlockCount = (10 * intCurrentBlock + intCurrentSubblock) / 10
			strBlockCount = Trim(Str(sglBlockCount))
		End If
	End Sub


	''' <summary>
	''' Sets intIdx to the 1-based position of an exact match, or to -1. With no match, or with an
	''' empty list, the For loop ends with intIdx past Count.
	''' </summary>
	Private Sub FindInInstListbox(ByVal strLookFor As String, ByRef intIdx As Short)
		Dim Count As Short
		
		Dim strNext As String
		

		strNext = ""
		Count = lstAtVariables.Items.Count
		For intIdx = 1 To Count
			strNext = lstAtVariables.Items.Item(intIdx - 1).ToString
			If strNext = strLookFor Then
				If Len(strNext) = Len(strLookFor) Then Exit For
			End If
		Next intIdx
		If intIdx > Count Then intIdx = -1
	End Sub

	Private Sub frmDebuggifierLists_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
	End Sub

	Private Sub frmDebuggifierLists_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim intCount, intIdx As Short
		
		Dim strSelArray As String
		

		strSelArray = ""
		
		' The upper bound of straryLines is kept in lngLineCountLimit.
		lngLineCountLimit = UBound(straryLines, 1)
		intErrCode = 0
		
		strOldPrintDebug = "velveroMyPrint "
		strMethodPrefix = "velvero"
		strBlockDescription = "?"
		
		' With strTypeToSelect "Methods" this becomes "Select methods to debuggify", which also
		' titles the message boxes.
		strAppTitle = "Select " & LCase(strTypeToSelect) & " to debuggify" 
		
		' strQ and strQQ hold the single-quote and double-quote characters for use elsewhere.
		strQ = "'"
		strQQ = Chr(34)
		
		Me.Text = strAppTitle
		Me.Refresh()
		
		cmdCancel.Visible = True
		cmdExit.Text = "Select"
		
		' The lists must be rebuilt before the old selections can be matched against them.
		ProcessThisFile2()
		' reset the previously selected methods
		If blnMethodsHaveBeenSelected Then
			If strTypeToSelect = "Methods" Then
				intIdx = 1
				For intCount = 1 To lstMethods.Items.Count
					strSelArray = lstMethods.Items.Item(intCount - 1).ToString
					' The saved array and the list are walked in step. An entry matches only in
					' the same relative order, which holds because the entries were saved in list
					' order, and only up to the count of the last Select.
					If intIdx <= intMethodsSelectedCount AndAlso strSelArray = strarySelectedMethods(intIdx) Then
						lstMethods.SetSelected(intCount - 1, True)
						intIdx = intIdx + 1
					Else
						lstMethods.SetSelected(intCount - 1, False)
					End If
				Next intCount
			End If
		End If
		
		If blnBreakpointsHaveBeenSelected Then
			' Same single-pass match as for methods, against straryBreakpoints and
			' intBreakpointsCount.
			If strTypeToSelect = "Breakpoints" Then
				intIdx = 1
				For intCount = 1 To lstMethods.Items.Count
					strSelArray = lstMethods.Items.Item(intCount - 1).ToString
					If intIdx <= intBreakpointsCount AndAlso strSelArray = straryBreakpoints(intIdx) Then
						lstMethods.SetSelected(intCount - 1, True)
						intIdx = intIdx + 1
					Else
						lstMethods.SetSelected(intCount - 1, False)
					End If
				Next intCount
			End If
		End If
		
		ShowNormalPointer()
	End Sub

	Private Sub lstAtVariables_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstAtVariables.SelectedIndexChanged
		' SelectedIndex is -1 when nothing is selected, for example after the list is cleared, so
		' the guard avoids an out-of-range lookup.
		If lstAtVariables.SelectedIndex >= 0 Then
			txtSelected.Text = lstAtVariables.Items.Item(lstAtVariables.SelectedIndex).ToString
		End If
	End Sub

	Private Sub lstModules_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstModules.SelectedIndexChanged
		txtSelected.Text = lstModules.Items.Item(lstModules.SelectedIndex).ToString
	End Sub


	Private Sub lstClasses_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstClasses.SelectedIndexChanged
		txtSelected.Text = lstClasses.Items.Item(lstClasses.SelectedIndex).ToString
	End Sub

	Private Sub lstMethods_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstMethods.SelectedIndexChanged
		If lstMethods.SelectedIndex >= 0 Then
			txtSelected.Text = lstMethods.Items.Item(lstMethods.SelectedIndex).ToString
		End If
	End Sub


	Private Sub lstLocalVariables_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstLocalVariables.SelectedIndexChanged
		If lstLocalVariables.SelectedIndex >= 0 Then
			txtSelected.Text = lstLocalVariables.Items.Item(lstLocalVariables.SelectedIndex).ToString
		End If
	End Sub

	Private Sub lstBlocks_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstBlocks.SelectedIndexChanged
		If lstBlocks.SelectedIndex >= 0 Then
			txtSelected.Text = lstBlocks.Items.Item(lstBlocks.SelectedIndex).ToString
		End If
	End Sub

	Private Sub lstSubblocks_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstSubblocks.SelectedIndexChanged
		If lstSubblocks.SelectedIndex >= 0 Then
			txtSelected.Text = lstSubblocks.Items.Item(lstSubblocks.SelectedIndex).ToString
		End If
	End Sub

	Private Sub lstSysObj_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstSysObj.SelectedIndexChanged
		txtSelected.Text = lstSysObj.Items.Item(lstSysObj.SelectedIndex).ToString
	End Sub

End Class
