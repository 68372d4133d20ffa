Friend Class Aboutform

    Private Shared m_vb6FormDefInstance As Aboutform
    Private Shared m_InitializingDefInstance As Boolean

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            ' Forms created directly with New leave the shared field unset.
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            End If
        End If
        InitializeComponent()

        lblAppName.Text = "UniWin"
        lblAppVersion.Text = "version 3.0"
        lblCopyright.Text = "copyright 2014"

        ' Only sizes are used, so an 800x600 parent and a 400x300 dialog give (200, 150).
        Me.Location = New System.Drawing.Point(CInt(MDIForm1.DefInstance.Size.Width / 2 - Me.Size.Width / 2), CInt(MDIForm1.DefInstance.Size.Height / 2 - Me.Size.Height / 2))
        Cursor.Current = Cursors.Default
    End Sub

    Public Shared Property DefInstance() As Aboutform
        Get
            If m_vb6FormDefInstance Is Nothing Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New Aboutform()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As Aboutform)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub Aboutform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Protected Overloads Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        ' Asc yields the character code, matched against Escape (27) and Enter (13).
        Select Case Asc(e.KeyChar)
            Case System.Windows.Forms.Keys.Escape
                Me.Close()
            Case System.Windows.Forms.Keys.Enter
                Me.Close()
        End Select
    End Sub

    Private Sub btnOK_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Routes a button key press through the form's own close-on-key rules.
        OnKeyPress(e)
    End Sub
End Class
