''' <summary>
''' A reusable message dialog: callers set SetMsg to show text in txt_Msg and SetMsgType to pick a
''' style, then read DialogResult, which is OK from Btn_OK and Abort from Btn_Quit. Type 1 starts
''' Timer1 at 500 ms, and each tick swaps which of PB_1 and PB_2 is visible, so the two pictures
''' blink in turn; types 2 and 3 start nothing. Load stores the form in the shared
''' frm_Ex_MsgboxInstance and loads both button images from the images folder under the startup
''' path.
''' </summary>
Public Class frm_Ex_Msgbox

    Private Shared _frm_Ex_Msgbox_Instance As frm_Ex_Msgbox       'インスタンスを保持する変数

    Private MsgType As Integer
    Private StrMsg As String

    Private ImgFlg As Integer
    ''' <summary>
    ''' このフォームのインスタンスを保持するプロパティ
    ''' </summary>
    Public Shared Property frm_Ex_MsgboxInstance() As frm_Ex_Msgbox
        Get
            Return _frm_Ex_Msgbox_Instance
        End Get
        Set(ByVal Value As frm_Ex_Msgbox)
            _frm_Ex_Msgbox_Instance = Value
        End Set
    End Property
    ''' <summary>
    ''' セットするデータ
    ''' </summary>
    Public Property SetMsg() As String

        Set(ByVal Value As String)

            StrMsg = Value

            txt_Msg.Text = StrMsg.ToString

        End Set
        Get
            SetMsg = StrMsg
        End Get

    End Property
    ''' <summary>
    ''' メッセージの種類
    ''' </summary>
    Public Property SetMsgType() As Integer

        Set(ByVal Value As Integer)
            MsgType = Value
            SetImg()
        End Set
        Get
            SetMsgType = MsgType
        End Get

    End Property
    Private Sub frm_Ex_Msgbox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frm_Ex_MsgboxInstance = Me

        ' Image.FromFile throws if either bitmap is missing, so the images folder must sit under
        ' the startup path.
        Btn_OK.Image = Image.FromFile(Application.StartupPath + "\images\Button_OK.bmp")
        Btn_Quit.Image = Image.FromFile(Application.StartupPath + "\images\Button_Cancel.bmp")
    End Sub
    Private Sub SetImg()

        Select Case MsgType
            Case 1
                Timer1.Interval = 500
                Timer1.Enabled = True
            Case 2
            Case 3
        End Select

        ' ImgFlg 1 makes the first tick show PB_1.
        ImgFlg = 1
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Select Case ImgFlg
            Case 1
                PB_1.Visible = True
                PB_2.Visible = False
                ImgFlg = 2
            Case 2
                PB_1.Visible = False
                PB_2.Visible = True
                ImgFlg = 1
        End Select

    End Sub

    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        ' Setting DialogResult closes a form shown with ShowDialog and returns this value to the
        ' caller.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Btn_Quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Quit.Click
        DialogResult = DialogResult.Abort

    End Sub
End Class
