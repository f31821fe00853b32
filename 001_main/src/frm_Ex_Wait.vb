''' <summary>
''' A fixed-size wait dialog with a progress bar, a message label and a picture; clicking cancel
''' ends it with Abort. Callers should set Max before Value, because the ProgressBar rejects a value
''' above its maximum. Setting Title also loads the picture from the images folder under the startup
''' path and starts Timer1.
''' </summary>
Public Class frm_Ex_Wait
#Region "変数"


    '画像の設定用
    Private ImgFlg As Integer
#End Region
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub
#Region "プロパティ"
    Public Property Max() As Integer
        Get
            Return Me.ProgressBar.Maximum
        End Get
        Set(ByVal Value As Integer)
            Me.ProgressBar.Maximum = Value
        End Set
    End Property
    Public Property Value() As Integer
        Get
            Return Me.ProgressBar.Value
        End Get
        Set(ByVal Value As Integer)
            ' The message is cleared on every progress update, so any Msg must be set after Value.
            lblMsg.Text = ""
            Me.ProgressBar.Value = Value
        End Set
    End Property
    Public WriteOnly Property Msg() As String
        Set(ByVal Value As String)
            Me.lblMsg.Text = Value
        End Set
    End Property
    Public WriteOnly Property Title() As String
        Set(ByVal Value As String)
            Me.Text = Value
            SetImg()
        End Set
    End Property
#End Region
#Region "プライベートメソッド"
    Private Sub SetImg()
        ' Image.FromFile throws if the bitmap is missing from the images folder.
        Me.PB_1.Image = Image.FromFile(Application.StartupPath & "\images\Medaka.bmp")
        Me.Timer1.Interval = 300
        Me.Timer1.Enabled = True
        ImgFlg = 1
    End Sub
#End Region
#Region "イベント"
    Private Sub fWait_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Pinning minimum and maximum to the current size, with a fixed border, stops resizing.
        Me.MinimumSize = New System.Drawing.Size(Me.Width, Me.Height)
        Me.MaximumSize = New System.Drawing.Size(Me.Width, Me.Height)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Me.btn_Cancel.Image = Image.FromFile(Application.StartupPath & "\images\Button_Cancel.bmp")
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        ' On a form shown with ShowDialog, setting DialogResult closes it and returns Abort.
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub
#End Region
End Class
