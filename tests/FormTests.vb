Imports System.Net
Imports System.Net.Sockets
Imports Xunit

' The tests show forms: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Forms

    ''' <summary>
    ''' Single throws when no button or more than one button carries exactly this text, so a renamed
    ''' or duplicated button fails the test here.
    ''' </summary>
    Function Button(ByVal form As Form, ByVal text As String) As Button
        Return form.Controls.OfType(Of Button)().Single(Function(b) b.Text = text)
    End Function

End Module

Public Class MyWinPocketTests

    <Fact>
    Public Sub LoadListsTheNamesOfData()
        Using form As New MyWinPocket.Form1
            form.Show()
            Button(form, "Load").PerformClick()
            Dim names = form.Controls.OfType(Of ListBox)().Single().Items.Cast(Of String)()
            ' Assert.Equal compares the two sequences item by item, so the list box's order is
            ' checked as well as its contents.
            Assert.Equal({"Pippo", "Pluto", "Paperino"}, names)
        End Using
    End Sub

End Class

Public Class PocketWebserviceTests

    Const Url As String = "http://dataserver.example/SQLCEWS/Workshop.asmx"

    ''' <summary>
    ''' The shared constructor runs once, before the first test of this class. Every WebRequest
    ''' without its own proxy then goes to the local service, whatever host the Url names.
    ''' </summary>
    Shared Sub New()
        WebRequest.DefaultWebProxy = StartService()
    End Sub

    ' A local port that nothing listens on.
    Shared Function FreePort() As Integer
        ' Port 0 lets the system pick any free port. It is read after Start, once assigned, and
        ' Stop releases it again.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    ' Starts a stand-in of the web service on a free local port; returns a proxy setting for it.
    Shared Function StartService() As WebProxy
        Dim port As Integer = FreePort()
        ' The Service starts listening in its constructor, so nothing more is called on it here.
        Dim service As New WorkshopService.Service(port)
        Return New WebProxy("http://127.0.0.1:" & port)
    End Function

    ' Runs the form's messages until the condition holds, 30 seconds at most.
    Shared Sub WaitUntil(ByVal condition As Func(Of Boolean))
        ' DoEvents lets the form handle queued messages while the test waits. On timeout the loop
        ' just ends, and the caller's asserts report the failure.
        Dim deadline As DateTime = DateTime.Now.AddSeconds(30)
        Do Until condition() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Shared Function Grid(ByVal form As Form) As DataGrid
        Return form.Controls.OfType(Of DataGrid)().Single()
    End Function

    Shared Function Names(ByVal users As DataTable) As IEnumerable(Of String)
        Return users.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Name")))
    End Function

    Shared Sub AssertUsers(ByVal form As Form)
        ' The grid is expected to be bound to a DataTable; any other DataSource fails this
        ' conversion.
        Dim users As DataTable = Grid(form).DataSource
        ' These are the rows the service loads from UgiUser.xml, in file order.
        Assert.Equal({"Anna", "Bruno", "Carla"}, Names(users))
        Assert.Equal("Refreshing", form.Controls.OfType(Of Label)().Single().Text)
    End Sub

    <Fact>
    Public Sub CallFillsTheGridWithTheUsers()
        Using form As New PocketWebservice.Form1
            form.Show()
            Button(form, "Call").PerformClick()
            AssertUsers(form)
        End Using
    End Sub

    <Fact>
    Public Sub CallAsyncFillsTheGridOnceItsCallbackHasRun()
        Using form As New PocketWebservice.Form1
            form.Show()
            Button(form, "Call Async").PerformClick()
            WaitUntil(Function() Grid(form).DataSource IsNot Nothing)
            AssertUsers(form)
        End Using
    End Sub

    ' The message box that a failed call shows, once it is open.
    Shared Function MessageBoxOf(ByVal form As Form) As Form
        ' Any open form other than the test's own form is taken to be the message box.
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot form)
    End Function

    <Fact>
    Public Sub CallsWithTheServiceDownShowTheError()
        Dim saved As IWebProxy = WebRequest.DefaultWebProxy
        ' Nothing listens on this port, so every call through this proxy fails to connect.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & FreePort())
        Try
            Using form As New PocketWebservice.Form1, closer As New Timer With {.Interval = 50}
                Dim closed As Integer = 0
                ' The timer polls every 50 ms. It stops itself after closing one box, so each
                ' failing call adds exactly one to the count, and it is restarted before the next
                ' call.
                AddHandler closer.Tick, Sub()
                                            Dim box As Form = MessageBoxOf(form)
                                            If box Is Nothing Then Return
                                            closer.Stop()
                                            ' Invoke runs Close on the thread that owns the box.
                                            box.Invoke(New MethodInvoker(AddressOf box.Close))
                                            closed += 1
                                        End Sub
                form.Show()
                closer.Start()
                ' Call's message box is modal on this thread: the click returns once it is closed.
                Button(form, "Call").PerformClick()
                Assert.Equal(1, closed)
                closer.Start()
                Button(form, "Call Async").PerformClick()
                WaitUntil(Function() closed = 2)
                Assert.Equal(2, closed)
                ' Neither failed call may leave data bound to the grid.
                Assert.Null(Grid(form).DataSource)
            End Using
        Finally
            ' Restoring the proxy lets later tests reach the shared service again.
            WebRequest.DefaultWebProxy = saved
        End Try
    End Sub

    <Fact>
    Public Sub ClearAfterACallUnbindsTheGrid()
        Using form As New PocketWebservice.Form1
            form.Show()
            Button(form, "Call").PerformClick()
            Button(form, "Clear").PerformClick()
            Assert.Null(Grid(form).DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateUgiUserReplacesChangedAndAddsNewUsers()
        ' A stand-in of its own, so the other tests still see the data file's users.
        Dim ws As New PocketWebservice.Workshop.DataService With {.Url = Url, .Proxy = StartService()}
        ' Setting Proxy on this client overrides the default proxy, so the edits below stay out of
        ' the shared service's data.
        Dim ds As DataSet = ws.GetUgiUser()
        ' Find looks the row up by primary key, so the table must carry one; key 2 holds Bruno.
        ds.Tables(0).Rows.Find(2)("Name") = "Bruna"
        ' The values fill the columns in order: key 4, then Name.
        ds.Tables(0).Rows.Add(4, "Dario")
        ' The service merges by key: row 2 is replaced and row 4 is added.
        ws.UpdateUgiUser(ds)
        Dim users As DataTable = ws.GetUgiUser().Tables(0)
        Assert.Equal({"Anna", "Bruna", "Carla", "Dario"}, Names(users))
    End Sub

End Class
