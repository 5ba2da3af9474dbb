''' <summary>
''' The lists window, opened from the main window's buttons as a user opens it.
''' </summary>
Public Class ListsWindowTests

    Private ReadOnly straryShapes() As String = {
        "module Tools",
        "  module Geo",
        "    class Shape",
        "      def area(w, h)",
        "        @size = w",
        "        total = w * h",
        "        [w, h].each { |side| puts side }",
        "      end",
        "      def grow(n)",
        "        more = area(n, n) + n",
        "        less = n - area",
        "      end",
        "    end",
        "  end",
        "end"}

    ''' <summary>
    ''' Opens the window with cmdOpen and hands it to actUse once it has loaded.
    ''' </summary>
    Private Sub OpenLists(ByVal cmdOpen As Button, ByVal actUse As Action(Of frmDebuggifierLists))
        ' Dialogs clicks the button while its timer watches for a new window. Every actUse below
        ' ends with Cancel or Exit, so each opening closes its own window.
        Dialogs(Sub() cmdOpen.PerformClick(), Sub(frmDialog) actUse(DirectCast(frmDialog, frmDebuggifierLists)))
    End Sub

    ''' <summary>
    ''' Turns the list box items into their display strings so that they can be compared with an
    ''' array literal.
    ''' </summary>
    Private Function straryItems(ByVal lstBox As ListBox) As String()
        Return lstBox.Items.Cast(Of Object)().Select(Function(objItem) objItem.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub Open_ListsTheSourceFile()
        ' The count is a shared module field, so it is reset here in case another test has left a
        ' choice behind.
        strNewFolder()
        intMethodsSelectedCount = 0
        Dim frmMain As frmDebuggifierMain = frmStart(strRubyFile("in.rb", straryShapes), CurDir() & "/out.rb")

        ' The window is opened and cancelled once first, so the checks below run on a second
        ' opening of it.
        OpenLists(frmMain.cmdMethods, Sub(frmLists) frmLists.cmdCancel.PerformClick())
        OpenLists(frmMain.cmdMethods,
                  Sub(frmLists)
                      ' Method entries are the class with a slash, then "def" and the name without
                      ' its arguments. For example, "def area(w, h)" inside class Shape shows as
                      ' "Shape/def area".
                      Assert.Equal({"Shape/def area", "Shape/def grow"}, straryItems(frmLists.lstMethods))
                      ' Modules come out in alphabetical order: Geo comes before Tools, though
                      ' Tools opens first in the source.
                      Assert.Equal({"Geo", "Tools"}, straryItems(frmLists.lstModules))
                      Assert.Equal("Modules  2", frmLists.lblModules.Text)
                      Assert.Equal({"Shape"}, straryItems(frmLists.lstClasses))
                      Assert.Equal({"@size"}, straryItems(frmLists.lstAtVariables))
                      Assert.Equal({"less/2/def grow/line 9", "more/2/def grow/line 9", "side/1/def area/line 4", "total/1/def area/line 4"}, straryItems(frmLists.lstLocalVariables))
                      ' Choosing a row copies its text into txtSelected.
                      frmLists.lstMethods.SelectedIndex = 1
                      Assert.Equal("Shape/def grow", frmLists.txtSelected.Text)
                      frmLists.cmdCancel.PerformClick()
                  End Sub)
    End Sub

    <Fact>
    Public Sub Select_KeepsTheChoiceAndCancelDoesNot()
        strNewFolder()
        ' Both flags are shared module fields, so they are cleared and the test starts with
        ' nothing chosen.
        blnMethodsHaveBeenSelected = False
        blnBreakpointsHaveBeenSelected = False
        Dim frmMain As frmDebuggifierMain = frmStart(strRubyFile("in.rb", straryShapes), CurDir() & "/out.rb")

        ' Both methods are chosen and kept with Exit.
        OpenLists(frmMain.cmdMethods, Sub(frmLists)
                                          frmLists.lstMethods.SetSelected(0, True)
                                          frmLists.lstMethods.SetSelected(1, True)
                                          frmLists.cmdExit.PerformClick()
                                      End Sub)
        ' A smaller choice leaves the earlier one's later entries in the array.
        OpenLists(frmMain.cmdMethods, Sub(frmLists)
                                          ' The window comes back with the last kept choice, so it
                                          ' is cleared before only area is chosen.
                                          frmLists.lstMethods.ClearSelected()
                                          frmLists.lstMethods.SetSelected(0, True)
                                          frmLists.cmdExit.PerformClick()
                                      End Sub)
        ' The breakpoints button opens the same window but keeps its own choice. Here it is grow,
        ' row 1.
        OpenLists(frmMain.cmdBreakpoints, Sub(frmLists)
                                              frmLists.lstMethods.SetSelected(1, True)
                                              frmLists.cmdExit.PerformClick()
                                          End Sub)
        OpenLists(frmMain.cmdMethods, Sub(frmLists)
                                          ' Only area is selected, so the second Exit replaced the
                                          ' first choice. The clear and Cancel that follow must
                                          ' not be kept.
                                          Assert.Equal({"Shape/def area"}, frmLists.lstMethods.SelectedItems.Cast(Of String)())
                                          frmLists.lstMethods.ClearSelected()
                                          frmLists.cmdCancel.PerformClick()
                                      End Sub)
        OpenLists(frmMain.cmdBreakpoints, Sub(frmLists)
                                              Assert.Equal({"Shape/def grow"}, frmLists.lstMethods.SelectedItems.Cast(Of String)())
                                              frmLists.cmdCancel.PerformClick()
                                          End Sub)

        ' The count is 1 and the arrays start at 1. The cancelled clear left the method choice as
        ' it was.
        Assert.Equal(1, intMethodsSelectedCount)
        Assert.Equal("Shape/def area", strarySelectedMethods(1))
        Assert.Equal(1, intBreakpointsCount)
        Assert.Equal("Shape/def grow", straryBreakpoints(1))
    End Sub

    <Fact>
    Public Sub Debuggify_AfterSelectTracesAndLeavesOutMethodNames()
        strNewFolder()
        blnMethodsHaveBeenSelected = False
        Dim lstSeen As New List(Of String)
        ' With no source, no setup file is written, so the start only reports the missing file.
        Dim frmMain As frmDebuggifierMain = frmStart("", "", lstSeen)
        Assert.Equal({"Setup file " & C_SETUP_FILE & " not found, proceeding anyway..."}, lstSeen)
        TypeInto(frmMain, frmMain.txtInfile, strRubyFile("in.rb", straryShapes))
        TypeInto(frmMain, frmMain.txtOutfile, CurDir() & "/out.rb")

        ' Only grow is chosen, so only its lines are traced.
        OpenLists(frmMain.cmdMethods, Sub(frmLists)
                                          frmLists.lstMethods.SetSelected(1, True)
                                          frmLists.cmdExit.PerformClick()
                                      End Sub)
        Dialogs(Sub() frmMain.cmdDebuggify.PerformClick())

        Dim straryOut() As String = straryRead(CurDir() & "/out.rb")
        ' The source line for more is the anchor, and the output lines after it are checked by
        ' offset.
        Dim intMore As Integer = Array.IndexOf(straryOut, "        more = area(n, n) + n")
        ' For more, only the trace line and the LHS line are written. Its right side starts with
        ' the method name area, and it gets no value line.
        Assert.EndsWith("'more = area(n, n) + n'", straryOut(intMore + 1))
        Assert.EndsWith("EQ LHS ' , more,'more'", straryOut(intMore + 2))
        Assert.Equal("        less = n - area", straryOut(intMore + 3))
        ' For less, the right side gives n (offset 6) but not the method name area. The method's
        ' end follows at once.
        Assert.EndsWith("EQ RHS ' , n,'n'", straryOut(intMore + 6))
        Assert.Equal("      end", straryOut(intMore + 7))
    End Sub

End Class
