''' <summary>
''' Form started from its own Main, where each Button1 click binds ListBox1 to Ar of a new Data.
''' </summary>
Public Class Form1

    Public Shared Sub Main()
        Application.Run(New Form1())
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化は InitializeComponent() 呼び出しの後で行ってください

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim data As New MyObject.Data
        ' Each click builds a new Data, so the list is rebound to that Data's Ar.
        ListBox1.DataSource = data.Ar
    End Sub

End Class
