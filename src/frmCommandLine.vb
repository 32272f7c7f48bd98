Public Class frmCommandLine

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmCommandLine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Put the caret at the start so the help text isn't shown selected.
        TextBox1.Select(0, 0)
    End Sub
End Class
