' Fetches a DataSet from a SOAP web service and shows its first table in a grid, either by a
' blocking call (Button1) or an asynchronous one (Button2), while Button3 clears the grid. On the
' asynchronous path Button2 starts the call on a fresh proxy and passes that proxy as the state.
' MyAsyncCallback then ends the call, stores the result in the shared field ds and uses Invoke to
' run Response, which binds ds.Tables(0).
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel


Partial Public Class Form1

#Region " Windows Form Designer generated code "

    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

#End Region

    ''' <summary>
    ''' Proxy reused by every Button1 click; its Url is set again before each blocking call.
    ''' </summary>
    Dim ws As New Workshop.DataService

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Label1.Text = "Calling web service"

        ws.Url = "http://dataserver.example/SQLCEWS/Workshop.asmx"
        Try
            ' Blocks the UI thread until the response arrives, and binds only the first table of
            ' the returned DataSet.
            DataGrid1.DataSource = ws.GetUgiUser.Tables(0)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' On failure the label keeps "Calling web service" and the grid keeps its previous
            ' binding.
            Exit Sub
        End Try
        Label1.Text = "Call finished"
        DataGrid1.Refresh()
        Label1.Text = "Refreshing"

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' A separate proxy per click, handed on as the async state so the callback can end the
        ' call on the same object.
        Dim ws1 As New Workshop.DataService

        Label1.Text = "Calling web service"
        ws1.Url = "http://dataserver.example/SQLCEWS/Workshop.asmx"
        ws1.BeginGetUgiUser(AddressOf MyAsyncCallback, ws1)
        Label1.Text = "Web service called"


    End Sub
    ''' <summary>
    ''' Carries the async result from the callback to Response; it is written before Invoke and read
    ''' inside it.
    ''' </summary>
    Dim ds As DataSet

    Public Sub MyAsyncCallback(ByVal ar As IAsyncResult)

        Dim d As System.EventHandler = AddressOf Response

        Try
            ' The call is ended on the proxy that started it, handed on as the state.
            ds = CType(ar.AsyncState, Workshop.DataService).EndGetUgiUser(ar)
            ' Control.Invoke runs Response on the thread that owns the grid, because the callback
            ' may run on another thread and controls must not be touched from there.
            DataGrid1.Invoke(d)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub 'MyAsyncCallback


    Public Sub Response(ByVal sender As [Object], ByVal e As EventArgs)

        Label1.Text = "Call finished"
        DataGrid1.DataSource = ds.Tables(0)
        DataGrid1.Refresh()
        Label1.Text = "Refreshing"

    End Sub 'Response


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Unbinding empties the grid until another call binds a table.
        DataGrid1.DataSource = Nothing
        DataGrid1.Refresh()
    End Sub
End Class
