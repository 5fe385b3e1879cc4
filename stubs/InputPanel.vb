' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, a handheld device's soft input panel,
' which can't be had here. MyWinPocket's Form1 only creates one; it shows nothing.
Namespace Global.Microsoft.WindowsCE.Forms

    Public Class InputPanel
    End Class

End Namespace
