Imports System.Reflection

''' <summary>
''' Runs one program of the solution as Outlook starts it, for the job tests: TestSupport.Sandbox.Run starts
''' "mono TeamKB.Tests.exe &lt;command&gt;", so Command() is the program's command line. The scenario named in
''' TEAMKB_TEST_SCENARIO ("Namespace.Class.Method", a Public Shared Sub taking a Dialogs) seeds what the job needs and
''' queues the answers to its dialogs; then the Main of the program named in TEAMKB_TEST_PROGRAM runs in this process.
''' Everything the driver sees is written to standard output for the test to read.
''' </summary>
Public Module Driver
    Public Sub Main()
        Dim d As New Dialogs()
        Dim scenario As String = Environment.GetEnvironmentVariable("TEAMKB_TEST_SCENARIO")
        If scenario <> "" Then
            Dim i As Integer = scenario.LastIndexOf("."c)
            GetType(Driver).Assembly.GetType(scenario.Substring(0, i), True).GetMethod(scenario.Substring(i + 1)).Invoke(Nothing, {d})
        End If
        d.Start()
        Dim entry As MethodInfo = Assembly.Load(Environment.GetEnvironmentVariable("TEAMKB_TEST_PROGRAM")).EntryPoint
        entry.Invoke(Nothing, If(entry.GetParameters().Length = 0, Nothing, New Object() {New String() {}}))
        Console.WriteLine("MAIN RETURNED")
    End Sub
End Module

''' <summary>
''' Answers the dialogs a program shows, from inside its own message loops: a WinForms timer looks at the open
''' forms; each form that becomes visible is logged ("FORM &lt;type&gt; | &lt;caption&gt; | &lt;message text&gt;") and
''' gets the next answer queued for its type name with [On], or is closed when none is queued.
''' </summary>
Public Class Dialogs
    Private ReadOnly answers As New Dictionary(Of String, Queue(Of Action(Of Form)))
    Private ReadOnly visibleBefore As New HashSet(Of Form)
    Private WithEvents tmr As New Timer With {.Interval = 250}
    ' The lines logged so far, for tests that answer dialogs in their own process.
    Public ReadOnly Seen As New List(Of String)

    Public Sub [On](ByVal formType As String, ByVal answer As Action(Of Form))
        If Not answers.ContainsKey(formType) Then answers(formType) = New Queue(Of Action(Of Form))
        answers(formType).Enqueue(answer)
    End Sub

    Public Sub Start()
        tmr.Start()
    End Sub

    Public Sub [Stop]()
        tmr.Stop()
    End Sub

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
        Dim visibleNow As New HashSet(Of Form)
        For Each f As Form In Application.OpenForms
            If f.Visible Then visibleNow.Add(f)
        Next
        For Each f As Form In visibleNow
            If visibleBefore.Contains(f) Then Continue For
            Dim name As String = f.GetType().Name
            Seen.Add("FORM " & name & " | " & f.Text & " | " & MessageText(f))
            Console.WriteLine(Seen(Seen.Count - 1))
            Dim answer As Action(Of Form) = AddressOf CloseForm
            If answers.ContainsKey(name) AndAlso answers(name).Count > 0 Then answer = answers(name).Dequeue()
            Dim target As Form = f
            f.BeginInvoke(New MethodInvoker(Sub() answer(target)))
        Next
        visibleBefore.Clear()
        visibleBefore.UnionWith(visibleNow)
    End Sub

    Private Shared Sub CloseForm(ByVal f As Form)
        f.Close()
    End Sub

    ' The text of a message box (Mono's MessageBoxForm keeps it in a private field).
    Private Shared Function MessageText(ByVal f As Form) As String
        Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If fi Is Nothing Then Return ""
        Return CStr(fi.GetValue(f)).Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

    ''' <summary>A control or tool strip item of a form, found by its name.</summary>
    Public Shared Function Item(ByVal f As Control, ByVal name As String) As Object
        Dim found As Control() = f.Controls.Find(name, True)
        If found.Length > 0 Then Return found(0)
        For Each c As Control In AllControls(f)
            If TypeOf c Is ToolStrip Then
                Dim items As ToolStripItem() = DirectCast(c, ToolStrip).Items.Find(name, True)
                If items.Length > 0 Then Return items(0)
            End If
        Next
        Throw New ArgumentException(name & " not found on " & f.Name)
    End Function

    Private Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Dim all As New List(Of Control)
        For Each child As Control In c.Controls
            all.Add(child)
            all.AddRange(AllControls(child))
        Next
        Return all
    End Function

    ''' <summary>Clicks a button or tool strip item of a form as the user would.</summary>
    Public Shared Sub Click(ByVal f As Control, ByVal name As String)
        Dim target As Object = Item(f, name)
        If TypeOf target Is ToolStripItem Then DirectCast(target, ToolStripItem).PerformClick() Else DirectCast(target, Button).PerformClick()
    End Sub

    ''' <summary>A mouse click on the first node of the tree, at any depth, with that text.</summary>
    Public Shared Sub ClickNode(ByVal tree As Object, ByVal text As String)
        Dim tv As TreeView = CType(tree, TreeView)
        Dim node As TreeNode = AllNodes(tv.Nodes).First(Function(n) n.Text = text)
        GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tv, {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0)})
    End Sub

    ''' <summary>The nodes of a tree at every depth, each before its children.</summary>
    Public Shared Function AllNodes(ByVal nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return nodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    ''' <summary>Runs an action after a delay, inside the program's message loop (for forms that load in the background).</summary>
    Public Shared Sub After(ByVal ms As Integer, ByVal act As Action)
        Dim t As New Timer With {.Interval = ms}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               t.Dispose()
                               act()
                           End Sub
        t.Start()
    End Sub
End Class
