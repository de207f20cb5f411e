Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives frmDrareRix as the program does: a data folder of its own under a temporary
''' XDG_CONFIG_HOME, the form shown under Xvfb, dialogs and message boxes answered by the test.
''' </summary>
Module TestHelper

    Public Function NewDataFolder(Optional ByVal strXml As String = Nothing) As String
        Dim strHome As String = IO.Path.Combine(IO.Path.GetTempPath(), "DrareRixTest" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", strHome)
        Dim strFolder As String = IO.Path.Combine(strHome, "DrareRix")
        IO.Directory.CreateDirectory(strFolder)
        If strXml IsNot Nothing Then
            IO.File.WriteAllText(IO.Path.Combine(strFolder, "DrareRix.xml"), strXml)
        End If
        Return strFolder
    End Function

    ''' <summary>
    ''' The search site stand-in, started once, the browser engine stand-in, stubs/path on PATH and the
    ''' browser stand-in in BROWSER, as the start command sets them up.
    ''' </summary>
    Private s_site As Net.HttpListener

    Private Function StartStandIns() As Net.HttpListener
        Dim tcp As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        tcp.Start()
        Dim nPort As Integer = DirectCast(tcp.LocalEndpoint, Net.IPEndPoint).Port
        tcp.Stop()
        Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", "webkit")
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & nPort)
        Dim strStubs As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.Directory.Exists(IO.Path.Combine(strStubs, "stubs", "path"))
            strStubs = IO.Path.GetDirectoryName(strStubs.TrimEnd(IO.Path.DirectorySeparatorChar))
        Loop
        Environment.SetEnvironmentVariable("PATH", IO.Path.Combine(strStubs, "stubs", "path") & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("BROWSER", "mono " & IO.Path.Combine(strStubs, "stubs", "browser", "bin", "Debug", "net48", "browser.exe"))
        Return SearchSite.SearchSite.Start(nPort)
    End Function

    Public Function OpenForm(Optional ByVal frm As frmDrareRix = Nothing) As frmDrareRix
        If s_site Is Nothing Then
            s_site = StartStandIns()
        End If
        frm = If(frm, New frmDrareRix)
        frm.Show()
        Pump()
        Return frm
    End Function

    ''' <summary>
    ''' Pumps messages until the browser has loaded its page.
    ''' </summary>
    Public Sub WaitLoaded(ByVal wb As WebBrowser)
        WaitUntil(Function() Not wb.IsBusy AndAlso wb.Document IsNot Nothing, 10000)
    End Sub

    ''' <summary>
    ''' Pumps messages until the condition holds or the time is up.
    ''' </summary>
    Public Sub WaitUntil(ByVal done As Func(Of Boolean), ByVal nMilliseconds As Integer)
        Dim swatch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Do Until done() OrElse swatch.ElapsedMilliseconds > nMilliseconds
            Pump(20)
        Loop
    End Sub

    Public Sub Pump(Optional ByVal nMilliseconds As Integer = 50)
        Dim swatch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While swatch.ElapsedMilliseconds < nMilliseconds
    End Sub

    ''' <summary>
    ''' Runs the action while a timer hands each dialog that it opens (message boxes included) to
    ''' the next handler, in order; a dialog left over once the handlers are used up is cancelled.
    ''' Returns the text of every message box met.
    ''' </summary>
    Public Function RunWithDialogs(ByVal action As Action, ByVal ParamArray handlers As Action(Of Form)()) As List(Of String)
        Dim lstTexts As New List(Of String)
        Dim setSeen As New HashSet(Of Form)
        Dim frmsBefore As Form() = Application.OpenForms.Cast(Of Form).ToArray()
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick,
            Sub()
                For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If Not frm.Visible OrElse frmsBefore.Contains(frm) OrElse Not setSeen.Add(frm) Then
                        Continue For
                    End If
                    If frm.GetType().Name = "MessageBoxForm" Then
                        lstTexts.Add(CStr(GetPrivate(frm, "msgbox_text")))
                    End If
                    If setSeen.Count <= handlers.Length Then
                        handlers(setSeen.Count - 1)(frm)
                    Else
                        frm.DialogResult = DialogResult.Cancel
                    End If
                Next
            End Sub
        tmr.Start()
        Try
            action()
            Pump()
        Finally
            tmr.Stop()
            tmr.Dispose()
        End Try
        Return lstTexts
    End Function

    Public Function Reply(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(frm) frm.DialogResult = result
    End Function

    ''' <summary>
    ''' Presses and releases the right button on the control at (x, y), as the user does to open
    ''' its context menu.
    ''' </summary>
    Public Sub RightClick(ByVal ctl As Control, ByVal x As Integer, ByVal y As Integer)
        Dim args As New MouseEventArgs(MouseButtons.Right, 1, x, y, 0)
        CallPrivate(ctl, "OnMouseDown", args)
        CallPrivate(ctl, "OnMouseUp", args)
    End Sub

    Public Sub RightClickNode(ByVal frm As frmDrareRix, ByVal tvNode As TreeNode)
        RightClick(frm.tvGoods, tvNode.Bounds.X + 2, tvNode.Bounds.Y + 2)
    End Sub

    Public Function CallPrivate(ByVal target As Object, ByVal strName As String, ByVal ParamArray args As Object()) As Object
        Dim types As Type() = args.Select(Function(a) a.GetType()).ToArray()
        Return target.GetType().GetMethod(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, types, Nothing).Invoke(target, args)
    End Function

    Public Function GetPrivate(ByVal target As Object, ByVal strName As String) As Object
        Dim t As Type = target.GetType()
        Do Until t.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function

End Module
