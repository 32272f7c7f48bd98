Partial Class frmCommandLine
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()


        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCommandLine))
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(8, 8)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(656, 256)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = "timedshutdown.exe [-time <time>] [-screensaver(on|off)] [-closeself(on|off)] [-ki" & _
        "ll(on|off)] [-start] [-app <appname>] [-proc <procname>]" & _
        vbCrLf & vbCrLf & vbCrLf & _
        "-time" & vbCrLf & _
        " <time> specifies the time to input into the timer box, formats accepted in" & _
        "clude ss, mm:ss, and hh:mm:ss" & vbCrLf & vbCrLf & _
        "-screensaveron" & vbCrLf & _
        "  checks the activate screensaver checkbox" & vbCrLf & vbCrLf & _
        "-screensaveroff" & vbCrLf & _
        "  clears the activate screensaver checkbox" & vbCrLf & vbCrLf & _
        "-closeselfon" & vbCrLf & _
        "  checks the activate close self on timeout checkbox" & vbCrLf & vbCrLf & _
        "-closeselfoff" & vbCrLf & _
        "  clears the activate close self on timeout checkbox" & vbCrLf & vbCrLf & _
        "-killon" & vbCrLf & _
        "  checks the kill process checkbox" & vbCrLf & vbCrLf & _
        "-killoff" & vbCrLf & _
        "  clears the kill process checkbox" & vbCrLf & vbCrLf & _
        "-start" & vbCrLf & _
        "  causes the timer to immediately start counting down" & vbCrLf & vbCrLf & _
        "-app <appname>" & vbCrLf & _
        "  searches the application tab for any entry with any text (in that entry) matching" & _
        " the <appname> parameter.  If any entries are found, they are selected" & vbCrLf & vbCrLf & _
        "-proc <procname>" & vbCrLf & _
        "  searches the process tab for any entry with any text (in that entry) matching th" & _
        "e <procname> parameter, any entries are found, they are selected" & vbCrLf
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(672, 285)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TextBox1})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCommandLine"
        Me.Text = "Command Line Info"
        Me.ResumeLayout(False)

    End Sub

End Class
