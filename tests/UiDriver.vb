Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's windows from a test as a user would, under Xvfb and Mono.
''' </summary>
Friend Module UiDriver

    Friend Const C_SETUP_FILE As String = "C:\Users\DEBUGGIFIER_SETUP.TXT"

    ''' <summary>
    ''' Makes a new empty current folder, so the setup file the program names lands there.
    ''' </summary>
    Friend Function strNewFolder() As String
        Dim strDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "dfr" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(strDir)
        ChDir(strDir)
        Return strDir & "/"
    End Function

    ''' <summary>
    ''' Starts the main window as a user's second start has it: the setup file names the source
    ''' and the target. Pass no source to start without a setup file.
    ''' </summary>
    Friend Function frmStart(ByVal strSource As String, ByVal strTarget As String, Optional ByVal lstSeen As List(Of String) = Nothing) As frmDebuggifierMain
        Dim frmMain As New frmDebuggifierMain
        If strSource <> "" Then IO.File.WriteAllLines(C_SETUP_FILE, {CurDir(), strSource, strTarget})
        Dim lstMessages As List(Of String) = Dialogs(Sub() frmMain.Show())
        If lstSeen IsNot Nothing Then lstSeen.AddRange(lstMessages)
        Return frmMain
    End Function

    ''' <summary>
    ''' Types into a box of the main window and leaves it for the Debuggify button.
    ''' </summary>
    Friend Function TypeInto(ByVal frmMain As frmDebuggifierMain, ByVal txtBox As TextBox, ByVal strText As String) As List(Of String)
        Return Dialogs(Sub()
                           frmMain.ActiveControl = txtBox
                           txtBox.Text = strText
                           frmMain.ActiveControl = frmMain.cmdDebuggify
                       End Sub)
    End Function

    ''' <summary>
    ''' Runs actUser while a timer notes the text of every message box that opens and closes it,
    ''' and hands each other new window but the main one to actDialog, once; a failure there
    ''' closes that window.
    ''' </summary>
    Friend Function Dialogs(ByVal actUser As Action, Optional ByVal actDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim lstSeen As New List(Of String)
        Dim lstHandled As New List(Of Form)
        Dim tmrDriver As New Timer With {.Interval = 50}
        AddHandler tmrDriver.Tick,
            Sub()
                For Each frmOpen As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If TypeOf frmOpen Is frmDebuggifierMain OrElse Not frmOpen.Visible OrElse lstHandled.Contains(frmOpen) Then Continue For
                    If frmOpen.GetType().Name = "MessageBoxForm" Then
                        lstSeen.Add(CStr(frmOpen.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmOpen)))
                        frmOpen.Close()
                    ElseIf actDialog IsNot Nothing Then
                        lstHandled.Add(frmOpen)
                        Try
                            actDialog(frmOpen)
                        Catch
                            frmOpen.Close()
                            Throw
                        End Try
                    End If
                Next
            End Sub
        tmrDriver.Start()
        Try
            actUser()
        Finally
            tmrDriver.Stop()
        End Try
        Return lstSeen
    End Function

    ''' <summary>
    ''' Writes a Ruby file in the current folder and gives its full path.
    ''' </summary>
    Friend Function strRubyFile(ByVal strName As String, ByVal ParamArray straryLines() As String) As String
        Dim strPath As String = IO.Path.Combine(CurDir(), strName)
        IO.File.WriteAllLines(strPath, straryLines)
        Return strPath
    End Function

    Friend Function straryRead(ByVal strPath As String) As String()
        Return IO.File.ReadAllLines(strPath)
    End Function

End Module
