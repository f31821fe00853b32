' Shows a student's reading progress as a route across a world map. A card number typed into
' txt_No is checked and looked up in the student table, and the student's loans for the current
' April-to-March school year are counted. The count, divided by the books-per-section value from
' the basic-info table, decides how many of 21 map points from an XML file are joined by coloured
' segments on a transparent overlay, and how many full rounds of 20 segments are complete.
' Settings from SpJrConfig.xml (text mode, pen colour, print flag, trip kind) are read at
' construction and set the titles, labels and pen. Finishing a round starts blinking pictures and
' a sound, and the print button writes the shown data to an XML file before opening a print form.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.ComponentModel
Imports System.Xml


''' <summary>
''' The event handlers share their state through fields. The constructor and Load fill the settings
''' and map points, txt_No_Validated runs the lookup and the drawing, and the two clear routines
''' reset the display.
''' </summary>
Public Class frm_05_Map

    '-----------------------------------------------
    ' DB Sqlmm
    '-----------------------------------------------
    Private oConn As SqlConnection = New SqlConnection     'DB用
    Private oCommand As SqlCommand = New SqlCommand        'SQL用
    Private oDataReader As SqlDataReader                   'SQL管理用

    'パターン図表示対応
    Structure tagPOINT
        ''' <summary>
        ''' Long coordinate pair. Set_Map fills an array of these and converts each value back to
        ''' Integer when it draws.
        ''' </summary>
        Dim X As Long
        Dim Y As Long
    End Structure
    '-----------------------------------------------
    ' ***** シェア*****
    '-----------------------------------------------
    Private CD_FLG As Boolean       '２：下利用カード操作フラグ
    ''' <summary>
    ''' Also set in Load. When True, txt_No_Validated drops the last character of the entered
    ''' number, so 12345X becomes 12345.
    ''' </summary>
    Private CD_FLG2 As Boolean
    ''' <summary>
    ''' Working length for that last-character trim.
    ''' </summary>
    Private Cute_Len As Integer
    '--------------------------------------------------------------------------------------------------
    Dim School_Mode As Integer
    Dim Strubg As String
    ''' <summary>
    ''' Settings file read by ReadXml and again by CreateNo. When the file is missing, the fields
    ''' keep their defaults, so School_Mode stays 0.
    ''' </summary>
    Dim School As String = Application.StartupPath & "\SpJrConfig.xml"                 'パス付ファイル名
    ''' <summary>
    ''' Filled by Local_Msg_Set in the language chosen by School_Mode. Indexes 0 to 2 hold text and
    ''' the rest are empty.
    ''' </summary>
    Dim LOCAL_MSG(10) As String
    ''' <summary>
    ''' Print flag from Flg_Print. Set_Map shows Button5 only when this is 1 and at least one
    ''' segment was drawn.
    ''' </summary>
    Dim P_Flg As Integer
    ''' <summary>
    ''' Index 0 to 7 into the pen colours chosen in Set_Map. Any other value leaves the default red
    ''' pen.
    ''' </summary>
    Dim Pen_color As Integer
    ''' <summary>
    ''' Zero gives the world-tour title. Any other value gives the heritage title and the place-name
    ''' tooltips. The value is also written into the print XML.
    ''' </summary>
    Dim World_Travel As Integer       '0:せかい一周　：　１＝世界遺産の旅
    Dim SvrConnection As String       'サーバー接続文字列
    Dim JrConnection As String        'ドットジェイアール接続文字列

    ''' <summary>
    ''' Number of the last student whose lookup finished in txt_No_Validated, stored just before the
    ''' box is cleared.
    ''' </summary>
    Dim Seito_No As Double            '---２０１５・幼保
    '---２０１７・ナンバリング対応----------------------------------------------------------------
    Dim Rental_Count As Long         '貸出冊数			２０１２・09・04
    ''' <summary>
    ''' Number of completed sections. After Set_Map it holds the position within the current round,
    ''' 0 to 19.
    ''' </summary>
    Dim WK_Point As Double
    '2013.06.06-----------------------------------------------------------------------
    Dim Selection_Count As Double = 5         '区間冊数　２０１３・06・06
    ''' <summary>
    ''' Row 0 holds X and row 1 holds Y for the 21 map points, indexes 0 to 20, loaded from
    ''' ImagePoint.xml. This code does not fill row 2.
    ''' </summary>
    Dim LOCAL_POINT(2, 20) As Long             '0,0:贈れる地図データ
    Dim CONTOROL_POINT(2, 20) As Long          '0,0:贈れる地図データ
    '---2016・09・28--------------------------------------------------------------
    Dim WK_Kaisu As Double            '周目
    '
    Private m_ClsSerchCute As ClsSerchCute = Nothing    'JRクラス

    'キューＴ検索（管理・共通）
    Private m_bOthersBookNo1 As Boolean = False      ' 資料マスタキュー検索に上段の項目を追加するかどうか
    ''' <summary>
    ''' True when the search helper reports at least one other-number record. It turns on the number
    ''' mapping and the 20-byte trim in txt_No_Validated.
    ''' </summary>
    Private m_bOthersGuestNo1 As Boolean = False     ' 生徒マスタ検索に上段の項目を追加するかどうか

    'ペン設定
    Private lngPenStyle As Long = 0
    Private lngPenWidth As Long = 4
    ''' <summary>
    ''' Pen colour for the curve tests in Button1 and Button2. Set_Map uses Pen_color instead.
    ''' </summary>
    Private lngPenColor As Color = Color.Red

    ''' <summary>
    ''' The order matters. ReadXml must fill School_Mode and the related fields before Load uses
    ''' them, and the helper needs its connection before GetRecCount_OthersGestsNo is called.
    ''' </summary>
    Sub New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        m_ClsSerchCute = New ClsSerchCute

        '設定ファイル読り込み
        ReadXml()

        ' 接続オブジェクトの生成
        m_ClsSerchCute.Conn(MC.Str.GetServerConnection())

        If m_ClsSerchCute.GetRecCount_OthersGestsNo > 0 Then
            m_bOthersGuestNo1 = True     ' 生徒マスタ検索にその他の項目を追加
        End If

        If Me.m_bOthersBookNo1 Then
            Me.txt_No.MaxLength = 20
        End If

        '生徒番号作成
        CreateNo()

    End Sub

    ''' <summary>
    ''' Runs after the constructor. It reloads the section size, sets the texts, loads the base map
    ''' and the 21 points, then reads the card flags that txt_No_Validated applies.
    ''' </summary>
    Private Sub frm_05_Map_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Lets the form see keys before the focused control does, which the Enter handling in
        ' frm_05_Map_KeyDown needs.
        Me.KeyPreview = True

        '生徒番号作成
        CreateNo()

        ' Needs School_Mode and World_Travel, which ReadXml filled in the constructor.
        Call Local_Msg_Set()

        '世界地図の読み込み
        Me.PB_Map.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Application.StartupPath & "\Bitmap\map_1024.bmp")))

        'ポイントデータの読み込み
        Call GetPointData()


        txt_No.Focus()

        CD_FLG = MC.Ctr.GetCD_FLG()       '２：下利用カード操作フラグ
        CD_FLG2 = MC.Ctr.GetCute_CD_FLG()

        ' Making the overlay a child of the map lets its transparent background show the map
        ' underneath. Set_Map draws the route on this overlay's bitmap, not on the map image.
        Me.PictureBox3.Parent = Me.PB_Map
        Me.PictureBox3.BackColor = Color.Transparent

    End Sub

    ''' <summary>
    ''' Enter acts like Tab. Focus moves to the next tab stop, wrapping at the end, and leaving
    ''' txt_No this way raises the Validated event that runs the whole lookup.
    ''' </summary>
    Private Sub frm_05_Map_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marking the key handled stops the focused control from also processing Enter.
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Clearing first stops the blink timer and resets the display before the form closes.
    ''' </summary>
    Private Sub Btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Exit.Click
        Btn_Clear_Click(sender, e)
        Me.Close()

    End Sub


    ''' <summary>
    ''' Resets every field the lookup filled and loads a fresh map image. Unlike Map_clea, it also
    ''' empties txt_No and returns focus to it.
    ''' </summary>
    Private Sub Btn_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Clear.Click
        txt_No.Text = ""
        lbl_Gakunen.Text = ""
        lbl_Class.Text = ""
        lbl_ClassNo.Text = ""
        lbl_Name.Text = ""
        lbl_NameKana.Text = ""
        txt_Count.Text = ""
        txt_WorldCount.Text = ""
        Button5.Visible = False

        Timer1.Enabled = False
        PB_1.Visible = False
        PB_2.Visible = False
        PB_3.Visible = False
        PB_4.Visible = False
        PB_5.Visible = False

        txt_No.Focus()

        ' The map image stays in memory until it is disposed.
        ' It is disposed before being reloaded.
        If Not Me.PB_Map.Image Is Nothing Then
            PB_Map.Image.Dispose()
            PB_Map.Image = Nothing
        End If


        Me.PB_Map.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Application.StartupPath & "\Bitmap\map_1024.bmp")))

    End Sub


    ''' <summary>
    ''' Runs before the key is added to the text, so the length and conversion checks below see the
    ''' text as it was before this key.
    ''' </summary>
    Private Sub txt_No_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_No.KeyPress

        '受け入れるのは、数字と英字とバックスペースのみにする 
        If (e.KeyChar < "0"c Or "9"c < e.KeyChar) And
          e.KeyChar <> Microsoft.VisualBasic.ChrW(Keys.Back) And
        (Char.ToUpper(e.KeyChar) < "A"c Or "Z"c < Char.ToUpper(e.KeyChar)) Then
            '押されたキーが数字・英字でない場合は、そのイベントをキャンセルする
            e.Handled = True
        End If


        '全角→半角変換
        If IsHalf(txt_No.Text) = False Then
            ' Turns full-width characters into half-width ones. IsHalf also returns False for an
            ' empty box, so the conversion then runs on empty text with no effect.
            txt_No.Text = StrConv(txt_No.Text, VbStrConv.Narrow)
        End If

        Dim mySjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

        ' Exactly one character already present means a new number is being typed, so the previous
        ' student's display is wiped.
        If Len(txt_No.Text) = 1 Then

            'クリア
            Call Map_clea()

        End If

    End Sub

    '半角　確認
    Private Function IsHalf(ByVal Value As String) As Boolean

        ' Shift_JIS encodes full-width characters in two bytes and half-width ones in one, so a
        ' two-byte count marks a character as full-width.
        Dim mySjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        ' Empty input leaves the function without a Return, so the result is the default False.
        If Len(Value) = 0 Then Exit Function
        For i As Long = 1 To Len(Value)
            ' Mid$ counts from 1. For example, "A" followed by a full-width digit returns False at
            ' i = 2.
            If mySjisEnc.GetByteCount(Mid$(Value, i, 1)) = 2 Then
                Return False
            End If
        Next
        Return True

    End Function

    Private Sub txt_No_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_No.Validating

    End Sub

    '----------------------------------------------------------------
    '   貸出冊数を取得する
    '----------------------------------------------------------------
    Private Sub GetReatalCount(ByVal IN_NO As String)
        ' Counts the student's loans dated inside the current school year and passes the count to
        ' Set_Map, which draws the route.
        Dim SQLstr As String
        Dim oConn As SqlConnection = New SqlConnection     'DB用
        Dim oCommand As SqlCommand = New SqlCommand        'SQL用
        Dim oDataReader As SqlDataReader
        Dim WW_日1 As String       '貸出期間に使用
        Dim WW_日2 As String       '貸出期間に使用
        Dim KAE_WHERE As String

        WW_日1 = ""
        WW_日2 = ""
        KAE_WHERE = ""
        ' Months 1 to 3 belong to the school year that began the previous April, so February gives
        ' April 1 of last year to March 31 of this year. Months 4 to 12 run from this April to
        ' next March.
        Select Case Month(Now())
            Case 1 To 3

                ' DateAdd moves back one year only to take its year number. Month and day are
                ' fixed as 04/01.
                WW_日1 = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01" & "'"
                WW_日2 = "'" & Year(Now) & "/03/31" & "'"

            Case 4 To 12
                WW_日1 = "'" & Year(Now) & "/04/01" & "'"
                WW_日2 = "'" & CStr(Year(Now) + 1) & "/03/31" & "'"

        End Select

        ' The dates already carry quotes, so wrapping them again makes doubled quotes on each
        ' side, which the Replace below collapses to single quotes.
        KAE_WHERE = " Ｔ＿貸出.貸出年月日 between '" & WW_日1 & "' and '" & WW_日2 & "' "


        If KAE_WHERE <> "" Then
            KAE_WHERE = Replace(KAE_WHERE, "''", "'")
        End If

        ' The student number is passed as a parameter, while the date range is built into the
        ' text.
        SQLstr = "SELECT COUNT(*) AS 貸出冊数 "
        SQLstr = SQLstr & "FROM Ｔ＿貸出 "
        SQLstr = SQLstr & "WHERE (生徒番号= "
        SQLstr = SQLstr & "@No"
        SQLstr = SQLstr & ") AND (" & KAE_WHERE & ") " & vbCrLf

        oConn.ConnectionString = MC.Str.GetServerConnection()
        oCommand.Connection = oConn
        oCommand.CommandText = SQLstr
        ' CDec throws on non-numeric text. The caller passes only text that has passed IsNumeric.
        oCommand.Parameters.AddWithValue("@No", CDec(IN_NO))
        oConn.Open()
        oDataReader = oCommand.ExecuteReader()
        ' COUNT(*) without GROUP BY returns one row even when no loans match, so the Else branch
        ' runs and Set_Map draws with a count of 0.
        If oDataReader.HasRows = False Then

            Rental_Count = 0

            If oDataReader IsNot Nothing Then
                oDataReader.Close()
            End If
            If oConn IsNot Nothing Then
                oConn.Close()
            End If

        Else

            Do While oDataReader.Read()

                ' Under Option Strict Off, the column value converts implicitly into the Long
                ' field.
                Rental_Count = oDataReader("貸出冊数")

                '画面セット
                Call Set_Map()

            Loop

            If oDataReader IsNot Nothing Then
                oDataReader.Close()
            End If
            If oConn IsNot Nothing Then
                oConn.Close()
            End If

        End If

    End Sub

    '-------------------------------------------------------------------------
    '       地図のポイントデータを読み込む
    '-------------------------------------------------------------------------
    Private Sub GetPointData()
        ' Expects the root's child elements to alternate X and Y values, 42 elements in all for
        ' points 0 to 20.
        Dim xmlDoc As XmlDocument = New XmlDocument()       'DOMドキュメントを作成
        Dim xmlElem As XmlElement
        Dim xmlNode As XmlElement
        Dim SQLstr As String
        Dim XX As Long

        ' With no resolver, DTDs and external entities referenced by the file are not fetched.
        xmlDoc.XmlResolver = Nothing
        ' Load sits outside the Try, so a missing or malformed file raises to the caller instead
        ' of showing a message.
        xmlDoc.Load(Application.StartupPath & "\Database\ImagePoint.xml")    'XMLをロード
        Try
            'SELECT要素を取得
            xmlElem = xmlDoc.DocumentElement
            ' Each element's first child is its text node, and that node's Value is converted to
            ' Long.
            xmlNode = xmlElem.FirstChild

            'XMLの要素を取得していく
            For XX = 0 To 20

                LOCAL_POINT(0, XX) = CLng(xmlNode.ChildNodes.Item(0).Value)
                xmlNode = xmlNode.NextSibling
                LOCAL_POINT(1, XX) = CLng(xmlNode.ChildNodes.Item(0).Value)

                ' Leaving at the last point keeps the loop from stepping past the final Y element.
                If XX = 20 Then
                    Exit For
                End If

                ''次の要素へ
                xmlNode = xmlNode.NextSibling
            Next XX

            xmlDoc = Nothing            '閉じる
        Catch ex As XmlException

            MessageBox.Show(ex.Message)
        End Try

    End Sub

    '-------------------------------------------------------------------------
    '       地図の制御点データを読み込む
    '-------------------------------------------------------------------------
    Private Sub GetContorolPointData()
        ' Reads ImageContorolPoint.xml with the same X/Y alternation and writes the values into
        ' rows 0 and 1 of LOCAL_POINT, the array GetPointData fills.
        Dim xmlDoc As XmlDocument = New XmlDocument()       'DOMドキュメントを作成
        Dim xmlElem As XmlElement
        Dim xmlNode As XmlElement
        Dim XX As Long

        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(Application.StartupPath & "\Database\ImageContorolPoint.xml")    'XMLをロード
        Try
            'SELECT要素を取得
            xmlElem = xmlDoc.DocumentElement
            xmlNode = xmlElem.FirstChild

            'XMLの要素を取得していく
            For XX = 0 To 20

                LOCAL_POINT(0, XX) = CLng(xmlNode.ChildNodes.Item(0).Value)
                xmlNode = xmlNode.NextSibling
                LOCAL_POINT(1, XX) = CLng(xmlNode.ChildNodes.Item(0).Value)

                If XX = 20 Then
                    Exit For
                End If

                ''次の要素へ
                xmlNode = xmlNode.NextSibling
            Next XX

            xmlDoc = Nothing            '閉じる
        Catch ex As XmlException

            MessageBox.Show(ex.Message)
        End Try

    End Sub

    '----------------------------------------------------------------------------------------------
    '   本を借りた人が足あと⇒対象国の処理
    '    
    '   WK_Point   :今回の借りた冊数の位置
    '   WK_Kaisu ̀:何回目かを記憶する
    '   LOCAL_POINT : 0＝地図PointX,1=地図Poind Y
    '   Picture(2)  : 0=通過地Null 1=ベジェ曲線 2=直線
    '   Selection_Count 区間冊数
    '   Rental_Count ; 貸出冊数
    '
    '----------------------------------------------------------------------------------------------
    Private Sub Set_Map()
        ' A new transparent bitmap is built on every call and given to the overlay, so the
        ' previous student's route is replaced rather than drawn over.
        Dim W_bmp1 As Bitmap   '２０１２・０２・２５ NEW　
        Dim WK_Gr As Graphics  '２０１２・０２・２５ NEW
        Dim LIGHS As Long

        Const Images As Integer = 1010

        '２０１２・０２・２５
        W_bmp1 = New Bitmap(Images, 652)
        ' Makes the bitmap's transparent colour show through, so only the drawn segments cover the
        ' map.
        W_bmp1.MakeTransparent()
        With PictureBox3
            .Image = W_bmp1
            WK_Gr = Graphics.FromImage(.Image)
        End With

        Dim WK_P(3) As tagPOINT
        Dim p As Pen

        Dim Lenth20 As Double = 20

        txt_Count.Text = Rental_Count

        '区間冊数　２０１３・０６・０６　ＮＥＷ
        If Selection_Count > 0 Then
            ' Int floors the quotient, so 37 loans at 5 per section give 7 sections.
            WK_Point = Int(Rental_Count / Selection_Count)
        End If

        '-----------------------------------------------------------------------
        '２０１６・０９・２８　NEW
        '
        If WK_Point > 19 Then
            ' Past 19 sections, the count wraps into rounds of 20. 42 sections give WK_Kaisu 2 and
            ' WK_Point 2, so round 3 shows 2 segments. 20 sections give WK_Kaisu 1 and WK_Point 0.
            WK_Kaisu = Int(WK_Point / Lenth20)
            WK_Point = Int(WK_Point Mod Lenth20)
        Else
            WK_Kaisu = 0
        End If

        ' The displayed round counts from 1.
        txt_WorldCount.Text = WK_Kaisu + 1

        If WK_Kaisu > 0 Then
            ' A finished round with no sections into the next one shows all 20 segments instead of
            ' none, so 100 loans at 5 per section draw the full route.
            If WK_Point = 0 Then
                txt_WorkPoint.Text = 20
            Else
                txt_WorkPoint.Text = WK_Point
            End If

        Else

            txt_WorkPoint.Text = WK_Point
        End If

        ' The drawing count is read back from the text box. Segment i joins point i to point i+1,
        ' so 20 segments use points 0 to 20, the last index of LOCAL_POINT.
        For LIGHS = 0 To CLng(txt_WorkPoint.Text) - 1
            WK_P(0).X = LOCAL_POINT(0, LIGHS)
            WK_P(0).Y = LOCAL_POINT(1, LIGHS)

            WK_P(1).X = CLng(Center_Point("X", LIGHS, LOCAL_POINT(0, LIGHS), LOCAL_POINT(0, (LIGHS + 1))))
            WK_P(1).Y = CLng(Center_Point("Y", LIGHS, LOCAL_POINT(1, LIGHS), LOCAL_POINT(1, (LIGHS + 1))))

            WK_P(2).X = LOCAL_POINT(0, (LIGHS + 1))
            WK_P(2).Y = LOCAL_POINT(1, (LIGHS + 1))

            ' Red is set first, so an index outside 0 to 7 still draws red.
            p = New Pen(Color.Red, 5)
            Select Case Pen_color
                Case 0
                    p = New Pen(Color.Red, 5)
                Case 1
                    p = New Pen(Color.Black, 5)
                Case 2
                    p = New Pen(Color.Blue, 5)
                Case 3
                    p = New Pen(Color.FromArgb(128, 255, 255), 5)
                Case 4
                    p = New Pen(Color.Lime, 5)
                Case 5
                    p = New Pen(Color.FromArgb(255, 192, 192), 5)
                Case 6
                    p = New Pen(Color.White, 5)
                Case 7
                    p = New Pen(Color.Yellow, 5)
            End Select
            ' The coordinates are converted from Long to Integer for the GDI+ call.
            WK_Gr.DrawLine(p, CInt(WK_P(0).X), CInt(WK_P(0).Y), CInt(WK_P(2).X), CInt(WK_P(2).Y))
            ' A new pen is made for every segment, so each one is disposed inside the loop.
            p.Dispose()

        Next
        ' Disposing the Graphics object leaves the drawn bitmap on the overlay.
        WK_Gr.Dispose()

        ' Printing is offered only when P_Flg is 1 and at least one segment was drawn.
        If Val(txt_WorkPoint.Text) >= 1 Then
            If P_Flg = 1 Then
                Button5.Visible = True
            End If
        End If

        ' From the second round on, five pictures are loaded, the blink timer starts and a sound
        ' plays. The pictures are read through byte arrays, so the image files are not held open.
        If Val((WK_Kaisu)) >= 1 Then
            PB_1.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Application.StartupPath & "\images\Ok_Chr1.jpg")))
            PB_2.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Application.StartupPath & "\images\Ok_Chr2.jpg")))
            PB_3.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Application.StartupPath & "\images\Ok_Chr2.jpg")))
            PB_4.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Application.StartupPath & "\images\Ok_Chr2.jpg")))
            PB_5.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Application.StartupPath & "\images\Ok_Chr2.jpg")))

            ' Each 500 ms tick flips which pictures are visible in Timer1_Tick.
            Timer1.Interval = 500
            Timer1.Enabled = True
            PB_1.Visible = True
            PB_2.Visible = True
            PB_3.Visible = True
            PB_4.Visible = True
            PB_5.Visible = True
            '波音
            Call Wave_Sub()

        End If

    End Sub

    '---------------------------------------------------------------------------------------------
    '   P =  Xか　Y座標の選択
    '   S_P = 開始座標位置    E_P ̀:終了座標位置
    '
    '    0=上端　：1=右上　：2=右端　：3=右下　：
    '    4=下端　：5=左下　：6=左端　：7=左上　：
    '
    '---------------------------------------------------------------------------------------------
    Private Function Center_Point(ByVal XY As String, ByVal P As Long, ByVal S_P As Long, ByVal E_P As Long) As Long
        ' Takes the floored midpoint of two coordinates, then shifts it by an amount chosen by
        ' segment number P, separately for X and Y. For S_P 100 and E_P 161 the midpoint is 100 +
        ' Int(61 / 2) = 130, and segment 2 turns an X of 130 into 60. Segment numbers outside 0 to
        ' 19 get no shift.
        Dim Center As Long, WK_Center As Long

        ' Half the absolute distance is added to the smaller end, so swapping the arguments does
        ' not change the midpoint.
        If E_P > S_P Then
            Center = CLng((Int(Math.Abs(E_P - S_P) / 2)) + S_P)
        Else
            Center = CLng((Int(Math.Abs(E_P - S_P) / 2)) + E_P)
        End If
        '地点番号の選択
        Select Case P

            Case 0
                If XY = "X" Then
                    Center = Center - 20
                Else
                    Center = Center + 20
                End If

                'オークランド
            Case 1

                If XY = "X" Then
                    WK_Center = Center
                    Center = Center + 20
                Else
                    Center = Center - 20
                End If

            Case 2

                If XY = "X" Then
                    Center = Center - 70
                Else
                    Center = Center + 70

                End If

            Case 3
                If XY = "X" Then
                    Center = Center - 30
                Else
                    Center = Center - 0
                End If

            Case 4
                If XY = "X" Then
                    Center = Center - 20
                Else
                    Center = Center + 20
                End If

            Case 5
                If XY = "X" Then
                    Center = Center + 30
                Else
                    Center = Center - 30
                End If

            Case 6
                If XY = "X" Then
                    Center = Center - 30
                Else
                    Center = Center + 30
                End If

            Case 7
                If XY = "X" Then
                    Center = Center - 10
                Else
                    Center = Center + 10
                End If

            Case 8
                If XY = "X" Then
                    Center = Center - 0
                Else
                    Center = Center + 10
                End If

            Case 9
                If XY = "X" Then
                    Center = Center - 20
                Else
                    Center = Center - 20
                End If

            Case 10
                If XY = "X" Then
                    Center = Center - 40
                Else
                    Center = Center - 20
                End If

            Case 11
                If XY = "X" Then
                    Center = Center + 30
                Else
                    Center = Center - 30
                End If

            Case 12
                If XY = "X" Then
                    Center = Center + 30
                Else
                    Center = Center - 30
                End If

            Case 13
                If XY = "X" Then
                    Center = Center + 30
                Else
                    Center = Center - 30
                End If

            Case 14
                If XY = "X" Then
                    Center = Center + 20
                Else
                    Center = Center - 20
                End If

            Case 15
                If XY = "X" Then
                    Center = Center - 30
                Else
                    Center = Center + 30
                End If

            Case 16
                If XY = "X" Then
                    Center = Center + 70
                Else
                    Center = Center + 20
                End If

            Case 17
                If XY = "X" Then
                    Center = Center + 20
                Else
                    Center = Center - 20
                End If

            Case 18
                If XY = "X" Then
                    Center = Center - 20
                Else
                    Center = Center + 20
                End If

            Case 19
                If XY = "X" Then
                    Center = Center + 20
                Else
                    Center = Center + 20
                End If

            Case Else

        End Select

        Center_Point = Center
    End Function

    ''' <summary>
    ''' Draws straight onto the control's surface through CreateGraphics rather than onto its image,
    ''' so the curve disappears when the map is next repainted or reloaded.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim g As Graphics
        g = Me.PB_Map.CreateGraphics()

        '始点・制御点１・制御点２・終点の座標を取得
        Dim pt1 As New Point(156, 464)
        Dim pt2 As New Point(150, 472)
        Dim pt3 As New Point(115, 451)
        Dim pt4 As New Point(121, 443)

        '曲線の色と太さを指定するPenオブジェクトの作成
        Dim p As New Pen(lngPenColor, 4)

        'pictureboxに描画
        g.DrawBezier(p, pt1, pt2, pt3, pt4)

        'リソースを解放する
        p.Dispose()

        'リソースを解放する
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Same as Button1, but the start, both control points and the end come from text boxes. CInt
    ''' throws if any box holds non-numeric text.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim g As Graphics
        g = Me.PB_Map.CreateGraphics()

        Dim pt1 As New Point(CInt(txt_Start_1_X.Text), CInt(txt_Start_1_Y.Text))
        Dim pt2 As New Point(CInt(txt_Contorol_1_X.Text), CInt(txt_Contorol_1_Y.Text))
        Dim pt3 As New Point(CInt(txt_Contorol_2_X.Text), CInt(txt_Contorol_2_Y.Text))
        Dim pt4 As New Point(CInt(txt_End_1_X.Text), CInt(txt_End_1_Y.Text))

        '曲線の色と太さを指定するPenオブジェクトの作成
        Dim p As New Pen(lngPenColor, 4)

        'pictureboxに描画
        g.DrawBezier(p, pt1, pt2, pt3, pt4)

        'リソースを解放する
        p.Dispose()
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a fixed black diagonal from the top-left corner of the map surface. Like the curves,
    ''' it does not survive a repaint.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim g As Graphics
        g = Me.PB_Map.CreateGraphics()


        Dim p As New Pen(Color.Black, 3)

        'pictureboxに描画
        g.DrawLine(p, 0, 0, 100, 100)

        'リソースを解放する
        p.Dispose()

        'リソースを解放する
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Straight-line version of Button2, joining the typed start point to the typed end point.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim g As Graphics
        g = Me.PB_Map.CreateGraphics()

        Dim p As New Pen(Color.Black, 4)

        'pictureboxに描画
        g.DrawLine(p, CInt(txt_Start_1_X.Text), CInt(txt_Start_1_Y.Text), CInt(txt_End_1_X.Text), CInt(txt_End_1_Y.Text))

        'リソースを解放する
        p.Dispose()

        'リソースを解放する
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Returns the exception text when the settings query fails and Nothing otherwise. Errors are
    ''' swallowed, so construction and Load continue with the current Selection_Count.
    ''' </summary>
    Private Function CreateNo() As String

        Dim strSQL As String

        '文字列エラー時使用
        Dim xSelect As String = _
        "SELECT [最大貸出可能冊数(職員）], " & _
        "[最大貸出可能冊数(生徒）], " & _
        "[個人貸出期間(職員）], " & _
        "[個人貸出期間(生徒）], " & _
        "クラス貸出期間, " & _
        "[最大貸出可能冊数フラグ(職員）], " & _
        "[最大貸出可能冊数フラグ(生徒）], " & _
        "[個人貸出期間フラグ(職員）]," & _
        " [個人貸出期間フラグ(生徒）], " & _
        "クラス貸出期間フラグ, " & _
        "貸出期間延長, " & _
        "貸出期間延長チェック, " & _
        "帯出禁止フラグ, " & _
        "情報保護, " & _
        "ラベル１段印刷, " & _
        "ラベル３段印刷, " & _
        "貸出実績表示, " & _
        "蔵書スタート番号, " & _
        "蔵書エンド番号, " & _
        "生徒スタート番号, " & _
        "生徒エンド番号, " & _
        "不明図書処理回数, " & _
        "登録番号自動表示, " & _
        "予約表示, " & _
        "予約表示フラグ, " & _
        "図書記号項目," & _
        "個人宛メッセージ, " & _
        "返却日貸出, " & _
        "自動返却貸出, " & _
        "集計名1, " & _
        "集計スタート1, " & _
        "集計エンド1, " & _
        "集計名2, " & _
        "集計スタート2, " & _
        "集計エンド2, " & _
        "集計名3, " & _
        "集計スタート3, " & _
        "集計エンド3, " & _
        "集計名4, " & _
        "集計スタート4, " & _
        "集計エンド4, " & _
        "区間冊数, " & _
        "貸出返却画面クリア時間 " & _
        "FROM Ｔ＿基本情報"

        '設定ファイルからモード・印刷フラグ・ペンの色を読み込む。
        If File.Exists(School) Then
            ' Reads the same settings as ReadXml except World_Travel. ReadString returns the
            ' element's text and moves the reader past it.
            Dim i As Integer = 1
            Dim xmlTextReader1 As XmlTextReader = _
                New XmlTextReader(School)
            xmlTextReader1.XmlResolver = Nothing

            While xmlTextReader1.Read()
                Select Case xmlTextReader1.LocalName
                    Case "Mode"
                        School_Mode = CInt(xmlTextReader1.ReadString())
                End Select

                If xmlTextReader1.LocalName = "Flg_Print" Then
                    P_Flg = CInt(xmlTextReader1.ReadString())
                End If

                If xmlTextReader1.LocalName = "UseMstDir" Then
                    Strubg = xmlTextReader1.ReadString()
                End If

                If xmlTextReader1.LocalName = "PenColor" Then
                    Pen_color = CInt(xmlTextReader1.ReadString())
                End If

                If xmlTextReader1.LocalName = "Img_OK_On" Then

                End If

            End While

            xmlTextReader1.Close()

        End If

        ' Uses the class-level connection, command and reader, which the Finally block closes
        ' again.
        Try

            oConn.ConnectionString = MC.Str.GetServerConnection()
            oCommand.Connection = oConn
            oCommand.CommandText = xSelect
            oConn.Open()
            oDataReader = oCommand.ExecuteReader

            ' Only the first row of the basic-info table is read, and of the many columns selected
            ' only the section size is used here.
            oDataReader.Read()

            '区間冊数　NULLならば0をセットする
            If oDataReader("区間冊数") Is DBNull.Value Then
                Selection_Count = 0
            Else
                Selection_Count = CInt(oDataReader("区間冊数"))
            End If


        Catch ex As Exception
            strSQL = ex.ToString

        Finally

            ' Closing here lets a second call, from Load after the constructor, open the same
            ' SqlConnection again.
            If oDataReader Is Nothing Then
            Else : oDataReader.Close()
            End If
            If oConn Is Nothing Then
            Else : oConn.Close()
            End If
        End Try

        Return strSQL

    End Function


    ''' <summary>
    ''' Chooses the title and tooltips from World_Travel and School_Mode, then the labels, exit text
    ''' and messages from School_Mode alone. Mode 0 gives hiragana text and other values give kanji.
    ''' Tooltips on P01 to P20 are set only for the heritage trip.
    ''' </summary>
    Private Sub Local_Msg_Set()

        If World_Travel = 0 Then
            If School_Mode = 0 Then
                Me.Text = "せかいぼうけんりょこう"
            Else
                Me.Text = "世界冒険旅行"

            End If

        Else

            If School_Mode = 0 Then
                Me.Text = "せかいいさんのたび"
            Else
                Me.Text = "世界遺産の旅"
            End If

            '世界遺産の旅＝地名を表示
            '-------------------------------------------------------------------------------
            Me.ToolTip1.SetToolTip(Me.P01, "ナミブさばく(ナミビア)")
            Me.ToolTip1.SetToolTip(Me.P02, "ジャーどうぶつほごく(カメルーン）")
            Me.ToolTip1.SetToolTip(Me.P03, "フェズきゅうしがい(モロッコ)")
            Me.ToolTip1.SetToolTip(Me.P04, "ユングフラウ(スイス)")

            Me.ToolTip1.SetToolTip(Me.P05, "ドナウ・デルタ(ルーマニア・ウクライナ)")
            Me.ToolTip1.SetToolTip(Me.P06, "ゴブスタンこくりつほごく(アゼルバイジャン)")
            Me.ToolTip1.SetToolTip(Me.P07, "バーミヤンけいこく(アフガニスタン)")
            Me.ToolTip1.SetToolTip(Me.P08, "カトマンズけいこく(ネパール)")
            Me.ToolTip1.SetToolTip(Me.P09, "マカオれきしちく(ちゅうごく)")
            Me.ToolTip1.SetToolTip(Me.P10, "ばんりのちょうじょう(ちゅうごく)")

            Me.ToolTip1.SetToolTip(Me.P11, "ふじさん(にほん)")
            Me.ToolTip1.SetToolTip(Me.P12, "シホテアリニさんみゃく(ロシア)")
            Me.ToolTip1.SetToolTip(Me.P13, "ウランゲリとう(ロシア)")
            Me.ToolTip1.SetToolTip(Me.P14, "カナディアン・ロッキーさんみゃくしぜんこうえんぐん(カナダ)")
            Me.ToolTip1.SetToolTip(Me.P15, "ヨセミテこくりつこうえん(アメリカ)")
            Me.ToolTip1.SetToolTip(Me.P16, "テオティワカン(メキシコ)")

            Me.ToolTip1.SetToolTip(Me.P17, "クエンカ(エクアドル)")
            Me.ToolTip1.SetToolTip(Me.P18, "マチュ・ピチュのれきしほごく(ペルー)")
            Me.ToolTip1.SetToolTip(Me.P19, "イグアスこくりつこうえん(アルゼンチン・ブラジル)")
            Me.ToolTip1.SetToolTip(Me.P20, "ロス・グラシアレスこくりつこうえん(チリ)")

        End If

        If School_Mode = 0 Then
            Me.lbl_Mesage.Text = "りようカードをにゅうりょくしてください。"
            Me.lbl_Gakunen_Etc.Text = "ねん"
            Me.lbl_Class_Etc.Text = "くみ"
            Me.lbl_ClassNo_Etc.Text = "ばん"
            Me.lbl_Name_Etc.Text = "なまえ"
            Me.lbl_Count_Etc.Text = "さつ"
            Me.lbl_WorldCount.Text = "しゅうめ"
            Me.Btn_Exit.Text = "もどる"

            LOCAL_MSG(0) = "このりようカードは、りようできません。"
            LOCAL_MSG(1) = "ひづけのはんいが、ちがっています。"
            LOCAL_MSG(2) = "としょかんのりようじっせきがありません。"
            LOCAL_MSG(3) = ""
            LOCAL_MSG(4) = ""
            LOCAL_MSG(5) = ""
            LOCAL_MSG(6) = ""
            LOCAL_MSG(7) = ""
            LOCAL_MSG(8) = ""
            LOCAL_MSG(9) = ""
            LOCAL_MSG(10) = ""
        Else
            Me.lbl_Mesage.Text = "利用カードを入力して下さい。"
            Me.lbl_Gakunen_Etc.Text = "年"
            Me.lbl_Class_Etc.Text = "組"
            Me.lbl_ClassNo_Etc.Text = "番"
            Me.lbl_Name_Etc.Text = "氏　名"
            Me.lbl_Count_Etc.Text = "冊"
            Me.lbl_WorldCount.Text = "周目"
            Me.Btn_Exit.Text = "戻　る"
            LOCAL_MSG(0) = "この利用カードは、利用できません。"
            LOCAL_MSG(1) = "日付の範囲が、違っています。（当年度内のみです。）"
            LOCAL_MSG(2) = "図書館の利用実績がありません。"
            LOCAL_MSG(3) = ""
            LOCAL_MSG(4) = ""
            LOCAL_MSG(5) = ""
            LOCAL_MSG(6) = ""
            LOCAL_MSG(7) = ""
            LOCAL_MSG(8) = ""
            LOCAL_MSG(9) = ""
            LOCAL_MSG(10) = ""
        End If

    End Sub


    ''' <summary>
    ''' Main lookup, raised when txt_No loses focus. The number is mapped and trimmed, checked as
    ''' numeric, and looked up in the student table. Its loans are then counted and drawn, and the
    ''' box is cleared for the next card.
    ''' </summary>
    Private Sub txt_No_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_No.Validated
        Dim Buf As String       'バッファ用
        Dim mySjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        Dim WK_No As String

        If Button5.Visible = True Then
            ' Under Option Strict Off a nonzero length converts to True, so the print button is
            ' hidden whenever the box holds text.
            If Len(txt_No.Text) Then
                Button5.Visible = False
            End If
        End If

        ' シフトJISコードで取得

        Dim OthersGestNo11 As String = ""

        If m_bOthersGuestNo1 Then
            ' An alternative number found by the helper replaces the typed text. An empty result
            ' keeps the text as typed.
            OthersGestNo11 = m_ClsSerchCute.SerchGuestNo(txt_No.Text)

            If OthersGestNo11 <> "" Then
                txt_No.Text = OthersGestNo11
            End If

            mySjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
            ' Text over 19 bytes in Shift_JIS is cut to the characters decoded from its first 20
            ' bytes.
            If mySjisEnc.GetByteCount(txt_No.Text) > 19 Then

                ' 20バイトし切り

                txt_No.Text = New String(mySjisEnc.GetChars(mySjisEnc.GetBytes(txt_No.Text), 0, 20))
                txt_No.SelectionStart = Len(txt_No.Text)

            End If

        Else
            mySjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
        End If

        If CD_FLG = True Then


            ' Mid counts from 1, and text shorter than 10 characters is kept whole.
            txt_No.Text = Mid(txt_No.Text, 1, 10)


        End If

        If CD_FLG2 = True Then

            Cute_Len = Len(txt_No.Text)

            ' Skipping empty text avoids calling Mid with a length of -1, which would throw.
            If Cute_Len <> 0 Then

                txt_No.Text = Mid(txt_No.Text, 1, Cute_Len - 1)

            End If

        End If

        If Len(txt_No.Text) > 0 Then

            ' The card-flag trims above run before this check, so a trailing letter removed by
            ' CD_FLG2 no longer fails it.
            If IsNumeric(txt_No.Text) = False Then
                If School_Mode = 0 Then
                    MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("入力した番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                txt_No.Focus()
                txt_No.Text = ""
                Exit Sub
            End If
        End If


        If Len(txt_No.Text) > 0 Then
            Dim SQLstr As String       'SQL文字列
            Dim oConn As SqlConnection = New SqlConnection     'DB用
            Dim oCommand As SqlCommand = New SqlCommand        'SQL用
            Dim oDataReader As SqlDataReader                   'SQL管理用

            '文字列エラー時使用

            SQLstr = "SELECT ISNULL(学科,'')AS 学科, "
            SQLstr = SQLstr & "ISNULL(学年,'')AS 学年, "
            SQLstr = SQLstr & "ISNULL(クラス,'')AS クラス, "
            SQLstr = SQLstr & "ISNULL(出席番号,'')AS 出席番号, "
            SQLstr = SQLstr & "ISNULL(生徒氏名,'')AS 生徒氏名, "
            SQLstr = SQLstr & "ISNULL(ふりがな,'')AS ふりがな "
            SQLstr = SQLstr & "FROM Ｔ＿生徒 "
            SQLstr = SQLstr & "WHERE 生徒番号= "
            SQLstr = SQLstr & "@No"

            oConn.ConnectionString = MC.Str.GetServerConnection()
            oCommand.Connection = oConn
            oCommand.CommandText = SQLstr
            ' Bound as Decimal, the same way GetReatalCount binds the number.
            oCommand.Parameters.AddWithValue("@No", CDec(txt_No.Text))
            oConn.Open()
            oDataReader = oCommand.ExecuteReader
            ' For an unknown number the display is cleared, including txt_No, and focus is queued
            ' back to the box before the handler leaves.
            If oDataReader.HasRows = False Then
                Btn_Clear_Click(sender, e)
                ' Its Focus() came before Enter's move; given again once the move has ended, as below.
                BeginInvoke(New MethodInvoker(Sub() txt_No.Focus()))

                If oDataReader IsNot Nothing Then
                    oDataReader.Close()
                End If
                If oConn IsNot Nothing Then
                    oConn.Close()
                End If
                Exit Sub
            End If

            oDataReader.Read()

            ' ISNULL in the query turns NULL columns into empty strings, so the DBNull checks
            ' below are a second guard.
            lbl_Gakunen.Text = CStr(oDataReader("学年")).ToString
            '　クラスなしはオーケーとする
            If oDataReader("クラス") Is DBNull.Value Then
                lbl_Class.Text = ""
            Else
                lbl_Class.Text = CStr(oDataReader("クラス")).ToString
            End If
            '　出席番号なしはオーケーとする
            If oDataReader("出席番号") Is DBNull.Value Then
                lbl_ClassNo.Text = ""
            Else
                lbl_ClassNo.Text = CStr(oDataReader("出席番号")).ToString
            End If
            '　生徒氏名なしはオーケーとする
            If oDataReader("生徒氏名") Is DBNull.Value Then
                lbl_Name.Text = ""
            Else
                lbl_Name.Text = CStr(oDataReader("生徒氏名")).ToString
            End If
            '　生徒フリガナなしはオーケーとする
            If oDataReader("ふりがな") Is DBNull.Value Then
                lbl_NameKana.Text = ""
            Else

                ' Widening first and then converting to hiragana turns half-width or full-width
                ' katakana readings into full-width hiragana.
                lbl_NameKana.Text = StrConv(StrConv(CStr(oDataReader("ふりがな")).ToString, VbStrConv.Wide), VbStrConv.Hiragana)

            End If

            If oDataReader IsNot Nothing Then
                oDataReader.Close()
            End If
            If oConn IsNot Nothing Then
                oConn.Close()
            End If

        Else
            If School_Mode = 0 Then
                If txt_No.Text <> "" Then
                    MsgBox("ばんごうをにゅうりょくしてください。", MsgBoxStyle.OkOnly, "にゅうりょくエラー")
                End If
            Else
                If txt_No.Text <> "" Then
                    MsgBox("番号を入力してください。", MsgBoxStyle.OkOnly, "入力エラー")
                End If
            End If
            Exit Sub

        End If


        If Len(txt_No.Text) > 0 Then

            '-------------------------------------------------------------------
            '貸出冊数を取得する
            Call GetReatalCount(txt_No.Text)
            ' GetReatalCount has already drawn the route through Set_Map. This shows the same
            ' count again.
            txt_Count.Text = Rental_Count
        End If

        '２０１５・幼保
        '全角→半角変換
        If IsHalf(txt_No.Text) = False Then
            txt_No.Text = StrConv(txt_No.Text, VbStrConv.Narrow)
        End If

        If Len(txt_No.Text) > 0 Then
            If IsNumeric(txt_No.Text) = False Then
                MsgBox("入力方式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                txt_No.Focus()
            End If
        End If

        ' Reached only with non-empty numeric text, because empty and non-numeric text both
        ' returned earlier.
        Seito_No = CDbl(txt_No.Text)

        ' Clearing the box readies it for the next card while the labels and route stay on screen.
        txt_No.Text = ""

        ' Given once Enter's move to the next control has ended: Mono validates before the move,
        ' while txt_No still has the focus, and Focus() then does nothing.
        BeginInvoke(New MethodInvoker(Sub() txt_No.Focus()))

        '2017・09・13
        System.Threading.Thread.Sleep(1000)     '1000=１秒停止

    End Sub

    ''' <summary>
    ''' Phase counter for Timer1_Tick, alternating between 0 and 1.
    ''' </summary>
    Dim d As Integer

    ''' <summary>
    ''' Each tick flips the phase. Phase 1 shows pictures 2 and 4, and phase 0 shows pictures 1, 3
    ''' and 5, giving the alternating blink that Set_Map starts.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        d = d + 1
        If d = 2 Then d = 0
        If d = 0 Then

            PB_1.Visible = True
            PB_2.Visible = False
            PB_3.Visible = True
            PB_4.Visible = False
            PB_5.Visible = True

        End If
        If d = 1 Then
            PB_1.Visible = False
            PB_2.Visible = True
            PB_3.Visible = False
            PB_4.Visible = True
            PB_5.Visible = False

        End If

    End Sub

#Region "波音"
    '波音
    Private Declare Function PlaySound Lib "winmm.dll" Alias "PlaySound" _
   (ByVal pszSound As String, ByVal hModule As Integer, _
    ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' The flags combine with Or, and Wave_Sub passes SND_ASYNC alone.
    ''' </summary>
    Private Const SND_SYNC = 0                  ' 同期再生の場合　再生終了まで待つ
    Private Const SND_ASYNC = 1                 ' 非同期再生の場合　再生終了を待たずに返る
    Private Const SND_MEMORY = 4                ' メモリを使用
    Private Const SND_LOOP = 8                  ' ループする　非同期再生の場合のみ　要SND_ASYNC
    Private Const SND_NOSTOP = 16               ' 再生中は常に失敗を返す
    Private Const SND_NOWAIT = &H2000           ' 再生中なら失敗を返す
#End Region

    ''' <summary>
    ''' Plays the wave file by name from the Wave folder under the startup path, after Set_Map finds
    ''' a round completed.
    ''' </summary>
    Private Sub Wave_Sub()

        ' With SND_ASYNC the call returns without waiting for the sound to finish.
        PlaySound(Application.StartupPath & "\Wave\SpWave2.WAV", 0, SND_ASYNC)

    End Sub

    ''' <summary>
    ''' Writes the current student's route data to Map_Print.xml, then opens the print form as a
    ''' modal dialog owned by this form.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim ConFile As String
        Dim xmlDoc As XmlDocument

        'XML文書の作成

        ConFile = "<?xml version='1.0' encoding='UTF-8'?><MAP>"
        If School_Mode = 0 Then
            ConFile = ConFile & "<School_Mode>" & 0 & "</School_Mode>"
        Else
            ConFile = ConFile & "<School_Mode>" & 1 & "</School_Mode>"
        End If

        ' Also echoes the mode and the two progress values into text boxes on the form.
        Txt_School_Mode.Text = School_Mode

        If World_Travel = 0 Then
            ConFile = ConFile & "<World_Travel>0</World_Travel>"
        Else
            ConFile = ConFile & "<World_Travel>1</World_Travel>"

        End If

        ConFile = ConFile & "<MAP2>"

        ' map_image gets the position within the current round, so a just-finished round writes 0
        ' here even though txt_WorkPoint shows 20.
        ConFile = ConFile & "<map_image>" & WK_Point & "</map_image>"
        '２０１６・１０・１３
        txt_WK_Point.Text = WK_Point
        ' The congratulation element gets text from the second round on and stays empty before
        ' that.
        If Val(WK_Kaisu) > 0 Then
            ConFile = ConFile & "<おめでとう>ゴール、おめでとう！！！！</おめでとう>"
        Else
            ConFile = ConFile & "<おめでとう></おめでとう>"
        End If

        '２０１６・１０・１３
        txt_WK_Kaisu.Text = WK_Kaisu

        '学年（年・組）
        ConFile = ConFile & "<学年>" & lbl_Gakunen.Text & "</学年>"
        '組
        ConFile = ConFile & "<クラス>" & lbl_Class.Text & "</クラス>"

        '１：漢字モードのときは名前を表示
        '０：ひらがなモードのときはフリガナを表示（なければ名前）
        If School_Mode = 1 Then
            ' Mode 1 always uses the kanji name. Other modes prefer the reading and fall back to
            ' the name when the reading is empty.
            ConFile = ConFile & "<生徒氏名1>" & lbl_Name.Text & "</生徒氏名1>"
        Else
            If lbl_NameKana.Text = "" Then
                ConFile = ConFile & "<生徒氏名1>" & lbl_Name.Text & "</生徒氏名1>"
            Else
                ConFile = ConFile & "<生徒氏名1>" & lbl_NameKana.Text & "</生徒氏名1>"
            End If

        End If


        ' Count and round come from the text boxes Set_Map filled, not from the fields.
        ConFile = ConFile & "<冊数>" & txt_Count.Text & "</冊数>"
        ConFile = ConFile & "<周目>" & txt_WorldCount.Text & "</周目>"

        ConFile = ConFile & "</MAP2>"

        ' Values are joined in without escaping, so a name containing < or & makes LoadXml below
        ' throw before the file is saved.
        ConFile = ConFile & "</MAP>"

        'XML文書の載っている・XMLDcumentオブジェクト生成
        xmlDoc = New XmlDocument

        'XML文書をロードする・もしもずれていたら？危ないよねーって例外を投げる
        '--------------------------------------------------------
        xmlDoc.LoadXml(ConFile)

        'ファイルに保存する
        Try
            ' An XmlException from Save is written to the console, and the dialog still opens
            ' afterwards.
            xmlDoc.Save(Application.StartupPath & "\Database\Map_Print.xml ")

        Catch ex As XmlException
            Console.WriteLine(ex.Message)
        End Try

        frm_05_Map_Print1.ShowDialog(Me)

    End Sub

    '==========================================================================
    '　まっぷクリア
    '==========================================================================
    Private Sub Map_clea()

        ' Same reset as Btn_Clear, but it leaves txt_No and the focus alone, so it can run while a
        ' new number is being typed.
        lbl_Gakunen.Text = ""
        lbl_Class.Text = ""
        lbl_ClassNo.Text = ""
        lbl_Name.Text = ""
        lbl_NameKana.Text = ""
        txt_Count.Text = ""
        txt_WorldCount.Text = ""
        Button5.Visible = False

        '２０１２・９・３
        Timer1.Enabled = False

        PB_1.Visible = False
        PB_2.Visible = False
        PB_3.Visible = False
        PB_4.Visible = False
        PB_5.Visible = False

        If Not Me.PB_Map.Image Is Nothing Then
            PB_Map.Image.Dispose()
            PB_Map.Image = Nothing
        End If

        Me.PB_Map.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(Application.StartupPath & "\Bitmap\map_1024.bmp")))

    End Sub

    '-------------------------------------------------------------------------------------------
    '   設定ファイルを読み込む
    '-------------------------------------------------------------------------------------------
    Private Sub ReadXml()
        ' Reads settings from SpJrConfig.xml. For each known element name, ReadString returns its
        ' text, and CInt throws on non-numeric values.
        Dim tagName As String
        Dim FileSet As Boolean = False

        If File.Exists(School) Then
            Dim xmlTextReader1 As XmlTextReader = _
                New XmlTextReader(School)
            xmlTextReader1.XmlResolver = Nothing
            Dim i As Integer = 1

            While xmlTextReader1.Read()
                tagName = xmlTextReader1.LocalName

                If tagName = "Mode" Then

                    School_Mode = CInt(xmlTextReader1.ReadString())
                End If

                If xmlTextReader1.LocalName = "Flg_Print" Then
                    Me.P_Flg = CInt(xmlTextReader1.ReadString())
                End If

                If xmlTextReader1.LocalName = "UseMstDir" Then
                    Me.Strubg = xmlTextReader1.ReadString()
                End If

                If xmlTextReader1.LocalName = "PenColor" Then
                    Me.Pen_color = CInt(xmlTextReader1.ReadString())
                End If


                If xmlTextReader1.LocalName = "Img_OK_On" Then

                End If

                ' World_Travel is read only here, so Local_Msg_Set and Button5_Click depend on
                ' this constructor-time read.
                If xmlTextReader1.LocalName = "World_Travel" Then
                    World_Travel = CInt(xmlTextReader1.ReadString())
                End If


            End While
            xmlTextReader1.Close()

        End If

    End Sub


    ''' <summary>
    ''' Reads the school and principal names from the first basic-info row and writes them, with the
    ''' student's details, into the award work table. It then opens frmCreate as a child of this
    ''' form's MDI parent.
    ''' </summary>
    Private Sub M_Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim wSchool_Name As String
        Dim wKoucho_Name As String
        Dim oConn As SqlConnection = New SqlConnection
        Dim oCommand As SqlCommand = New SqlCommand
        Dim oDataReader As SqlDataReader
        Dim SQLstr As String

        '文字列エラー時使用

        SQLstr = "SELECT ISNULL(学校名,'')AS 学校名, "
        SQLstr = SQLstr & "ISNULL(校長名,'')AS 校長名 "
        SQLstr = SQLstr & "FROM Ｔ＿基本情報 "

        oConn.ConnectionString = MC.Str.GetServerConnection()
        oCommand.Connection = oConn
        oCommand.CommandText = SQLstr
        oConn.Open()
        oDataReader = oCommand.ExecuteReader
        ' With no row, the award table is left unchanged and no form is opened.
        If oDataReader.HasRows = False Then

            If oDataReader IsNot Nothing Then
                oDataReader.Close()
            End If
            If oConn IsNot Nothing Then
                oConn.Close()
            End If
            Exit Sub
        End If

        oDataReader.Read()

        '　学校名なしはオーケーとする
        If oDataReader("学校名") Is DBNull.Value Then
            wSchool_Name = ""
        Else
            wSchool_Name = CStr(oDataReader("学校名")).ToString
        End If
        '　校長名なしはオーケーとする
        If oDataReader("校長名") Is DBNull.Value Then
            wKoucho_Name = ""
        Else
            wKoucho_Name = CStr(oDataReader("校長名")).ToString
        End If


        If oDataReader IsNot Nothing Then
            oDataReader.Close()
        End If
        If oConn IsNot Nothing Then
            oConn.Close()
        End If

        '賞状印刷作業用データベースに書き込む
        Call ShojyoWkUpdate(wSchool_Name, wKoucho_Name)

        ' The new form opens alongside this one without waiting, and the cursor is reset
        ' afterwards.
        Dim f As frmCreate = New frmCreate()

        f.MdiParent = Me.ParentForm

        f.WindowState = FormWindowState.Normal

        f.Show()

        Me.Cursor = Cursors.Arrow

    End Sub
    '----------------------------------------------------------------------------
    '   賞状印刷用ファイル更新　2013.09.19
    ' 
    '   引数：wSchool_Name   学校名
    '   wKoucho_Name  校長名
    '----------------------------------------------------------------------------

    Private Sub ShojyoWkUpdate(ByVal wSchool_Name As String, ByVal wKoucho_Name As String)

        ' Builds the class line and recipient name in the current text mode. It then writes them,
        ' with the school name, sender name and loan count, into WK_賞状印刷.
        Dim wksyousName As String
        Dim wksyousNameKana As String
        Dim SQLstr As String

        Dim oConn As New OleDb.OleDbConnection

        Try
            ' Mode 0 uses the reading when present and otherwise the name. Other modes always use
            ' the name.
            If School_Mode = 0 Then
                wksyousName = Me.lbl_Gakunen.Text _
                              & "　ねん　" _
                              & Me.lbl_Class.Text _
                              & "　くみ"

                If Me.lbl_NameKana.Text = "" Then
                    wksyousNameKana = Me.lbl_Name.Text
                Else
                    wksyousNameKana = Me.lbl_NameKana.Text
                End If
            Else

                wksyousName = Me.lbl_Gakunen.Text _
                            & "　年　" _
                            & Me.lbl_Class.Text _
                            & "　組"
                wksyousNameKana = Me.lbl_Name.Text

            End If

            ' Connects through the OLE DB provider to the award database file in the startup
            ' folder.
            Dim connectStr As String _
      = "Provider=Microsoft.Jet.OLEDB.4.0;"

            connectStr = connectStr _
                       & "Data Source=" _
                       & Application.StartupPath _
                       & "\賞状印刷.mdb;"

            oConn.ConnectionString = connectStr
            oConn.Open()

            'レコードの更新
            SQLstr = ""
            ' There is no WHERE clause, so every row of the work table receives these values.
            SQLstr = SQLstr & "UPDATE" & " WK_賞状印刷 "
            SQLstr = SQLstr & "SET "

            'クラス
            SQLstr = SQLstr & "クラス " _
                            & "= ?, "

            SQLstr = SQLstr & "受取人名 " _
                            & "= ?, "

            SQLstr = SQLstr & "学校名等 " _
                            & "= ?, "

            SQLstr = SQLstr & "差出人名 " _
                            & "= ?, "

            SQLstr = SQLstr & "冊数 " _
                            & "= ?"

            Dim oCmd As New OleDb.OleDbCommand(SQLstr, oConn)

            oCmd.CommandText = SQLstr
            ' OLE DB binds ? markers by position, so these Add calls must stay in the order of the
            ' SET list: class, recipient, school, sender, count.
            oCmd.Parameters.AddWithValue("?", wksyousName)
            oCmd.Parameters.AddWithValue("?", wksyousNameKana)
            oCmd.Parameters.AddWithValue("?", wSchool_Name)
            oCmd.Parameters.AddWithValue("?", wKoucho_Name)
            oCmd.Parameters.AddWithValue("?", txt_Count.Text)
            oCmd.ExecuteNonQuery()

            oConn.Close()
            ' Exit Sub inside Try still runs the Finally block, which disposes the connection.
            Exit Sub

        Catch ex As Exception
            MessageBox.Show(ex.ToString(), "【例外発生】")

        Finally
            ' Closing happens here only when an exception left the connection open.
            If oConn.State <> ConnectionState.Closed Then
                oConn.Close()
            End If
            oConn.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Opens Form21 as a child of this form's MDI parent without waiting for it, then resets the
    ''' cursor.
    ''' </summary>
    Private Sub M_Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button2.Click
        Dim F As Form21 = New Form21()

        'MDIChildに設定する
        F.MdiParent = Me.ParentForm
        'フォームを表示する
        F.Show()

        Me.Cursor = Cursors.Arrow
    End Sub

End Class
