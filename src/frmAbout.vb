''' <summary>
''' An about dialog that fills its caption, title and version from the running assembly and loads a
''' picture and a rich-text history from embedded resources of the entry assembly. The history box
''' can be shown or hidden, and the form grows or shrinks to match. One shared instance is kept in
''' m_vb6FormDefInstance. DefInstance creates it on demand and creates a new one after the old one
''' is disposed. The constructor works with that getter through m_InitializingDefInstance, and it
''' also claims the shared slot when this form is the application's start-up type.
''' </summary>
Friend Class frmAbout

#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As frmAbout
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Reading returns the shared form, so callers can show the dialog again after an earlier one
    ''' was closed. Setting replaces the shared form without disposing the old one.
    ''' </summary>
    Public Shared Property DefInstance() As frmAbout
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' The flag tells the constructor that this form is being built to be the shared
                ' one, so it stores itself before InitializeComponent runs.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmAbout()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmAbout)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

    Public Sub New()
        MyBase.New()
        ' Only a form built while the slot is empty can claim it, and later instances stay
        ' independent.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' EntryPoint is Nothing when the executing assembly has no entry point, and any
                ' error here just leaves the shared slot empty.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        lblVersion.Text = "Version " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileMajorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileMinorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileBuildPart
        lblTitle.Text = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        lblDescription.Text = "A simple timed program terminator" & vbNewLine & vbNewLine & "By brineza Productions"

        ' Resource names are prefixed with the entry assembly's name, so renaming that assembly
        ' changes the names searched for.
        Dim oAsm As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly
        'the string appname tries to generalize the names 
        Dim appname As String = oAsm.GetName.Name
        Dim myStream As System.IO.Stream

        'Load picture
        myStream = oAsm.GetManifestResourceStream(appname & ".19daysun.jpg")
        ' A missing resource gives Nothing, and the picture box is then left empty. A bitmap reads
        ' its stream while it is drawn, so the box gets a copy that outlives the closed stream.
        If Not myStream Is Nothing Then
            Dim mybitmap As New Drawing.Bitmap(myStream)
            Me.sunbox.Image = New Drawing.Bitmap(mybitmap)
            mybitmap.Dispose()
            myStream.Close()
        End If

        'Load rtf history of development
        Dim historyStream As System.IO.Stream = oAsm.GetManifestResourceStream(appname & ".history.rtf")
        ' Without this resource the history box keeps whatever text it already had.
        If Not historyStream Is Nothing Then
            Me.rtfHistory.LoadFile(historyStream, RichTextBoxStreamType.RichText)
            historyStream.Close()
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The address goes straight to Process.Start, so opening it depends on the system's
        ' handler for web addresses.
        System.Diagnostics.Process.Start("http://brineza.com")
    End Sub

    Private Sub butShowHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butShowHistory.Click

        ' Showing adds the box height plus 20 to the form height, and hiding subtracts the same
        ' amount. A 300-high form with a 200-high box becomes 520, then 300 again. This only
        ' balances if the box height does not change between clicks.
        If Me.rtfHistory.Visible = False Then
            rtfHistory.Visible = True
            Me.Size = New System.Drawing.Size(Me.Size.Width, Me.Size.Height + rtfHistory.Size.Height + 20)
            Me.butShowHistory.Text = "Hide History"
        Else
            Me.rtfHistory.Visible = False
            Me.Size = New System.Drawing.Size(Me.Size.Width, Me.Size.Height - (rtfHistory.Size.Height + 20))
            Me.butShowHistory.Text = "Show History"

        End If
    End Sub

End Class
