Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        '
        'DataGrid1
        '
        Me.DataGrid1.Location = New System.Drawing.Point(8, 40)
        Me.DataGrid1.Size = New System.Drawing.Size(224, 192)
        Me.DataGrid1.Text = "DataGrid1"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 240)
        Me.Button1.Size = New System.Drawing.Size(56, 20)
        Me.Button1.Text = "Call"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Size = New System.Drawing.Size(104, 20)
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(72, 240)
        Me.Button2.Text = "Call Async"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(152, 240)
        Me.Button3.Size = New System.Drawing.Size(80, 20)
        Me.Button3.Text = "Clear"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(120, 8)
        Me.TextBox1.Size = New System.Drawing.Size(112, 20)
        Me.TextBox1.Text = ""
        '
        'Form1
        '
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DataGrid1)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Form1"

    End Sub

#End Region

End Class
