' Shows a picker for one class and hands the chosen class to the shared rental form instance. On
' load it reads mode and flag values from an XML settings file beside the executable, keeps two
' connection strings, and fills the combo box with one entry per class found in the student table.
' Find parses the chosen entry back into department, year and class number, passes them to the
' rental form with Cls = 1, and closes. Exit passes only a background color. Keystrokes reach the
' form first and build up a code in txt_BarCode, and two fixed 10-character codes close the form.
Option Strict On
Public Class frm_ClassRental

    Dim Cn As New SqlClient.SqlConnection
    Dim SQL As SqlClient.SqlCommand
    Dim Cn2 As New SqlClient.SqlConnection
    Dim SQL2 As SqlClient.SqlCommand

    Dim School_Mode As Integer
    Dim Strubg As String
    ''' <summary>
    ''' Settings path; Load reads it only when the file exists and otherwise keeps the field
    ''' defaults.
    ''' </summary>
    Dim School As String = Application.StartupPath & "\SpJrConfig.xml"


    Dim LOCAL_MSG(33) As String
    Dim Flg_Cancel As Integer
    Dim Flg_YmdRep As Integer

    ''' <summary>
    ''' OwnerForm.Name 用変数
    ''' </summary>
    ''' <remarks></remarks>
    Public OwnerFormName As String

    Private Connection As String

    Private Connection_Kanendo As String

    Private Sub frm_ClassRental_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lets the form's KeyPress handler see keys before the focused control, which the barcode
        ' capture below relies on.
        Me.KeyPreview = True

        If IO.File.Exists(School) Then
            Dim Cnt As Integer = 1
            Dim Xwd As New Xml.XmlTextReader(School)
            ' With no resolver, external resources named in the XML are not fetched.
            Xwd.XmlResolver = Nothing
            Dim TmpStr2 As String

            While Xwd.Read()

                TmpStr2 = Xwd.LocalName
                ' TmpStr2を使って、目的の処理をする
                Select Case TmpStr2
                    Case "Mode"
                        ' ReadString returns the element's text, which must be numeric for CInt.
                        School_Mode = CInt(Xwd.ReadString)
                End Select


                Select Case Xwd.LocalName
                    Case "UseMstDir" : Strubg = Xwd.ReadString

                    Case "Flg_Cancel" : Flg_Cancel = CInt(Xwd.ReadString)

                    Case "Flg_YmdRep" : Flg_YmdRep = CInt(Xwd.ReadString)

                End Select

            End While
            Xwd.Close()
        End If

        ' The strings are kept in fields so CreateComboBox can reset Cn.ConnectionString before
        ' each use.
        Cn.ConnectionString = MC.Str.GetServerConnection()

        Cn2.ConnectionString = MC.Str.GetKanendoConnection()

        Connection = Cn.ConnectionString
        Connection_Kanendo = Cn2.ConnectionString


        CreateComboBox()

    End Sub

    Private Sub CreateComboBox()

        ' NULLs become empty strings before grouping, and HAVING drops rows with no class, so each
        ' remaining row is one distinct department/year/class combination.
        Dim StrSQL As String = "SELECT ISNULL(学科,'') AS 学科グループ,"
        StrSQL &= "ISNULL(学年,'') AS 学年グループ,"
        StrSQL &= " ISNULL(クラス,'') AS クラスグループ "
        StrSQL &= " FROM T＿生徒 "
        StrSQL &= "GROUP BY ISNULL(学科,''), ISNULL(学年,''), ISNULL(クラス,'') "
        StrSQL &= "HAVING (ISNULL(クラス,'')<>'')"


        Cn.ConnectionString = Connection
        SQL = Cn.CreateCommand
        SQL.CommandText = StrSQL

        If Cn.State = ConnectionState.Closed Then
            Cn.ConnectionString = Connection
            SQL.Connection = Cn
            Cn.Open()
        End If

        Dim Dr As SqlClient.SqlDataReader = SQL.ExecuteReader
        Me.cmb_Class.Items.Clear()
        ' Index 0 stays blank, so an untouched combo gives empty text and Find stops at the length
        ' check.
        Me.cmb_Class.Items.Add("")        '先頭空白行

        Do Until Dr.Read = False
            ' With department A, year 2 and class 3, the entry is "A - 2 年 3 組 ". When the
            ' department is 学科指定なし, it is "2 年 3 組 ". btn_Find_Click parses exactly these shapes.
            If CType(Dr("学科グループ"), String) = "学科指定なし" Then
                Me.cmb_Class.Items.AddRange(New Object() {CType(Dr("学年グループ"), String) & " 年 " & CType(Dr("クラスグループ"), String) & " 組 "})
            Else
                Me.cmb_Class.Items.AddRange(New Object() {CType(Dr("学科グループ"), String) & " - " & CType(Dr("学年グループ"), String) & " 年 " & CType(Dr("クラスグループ"), String) & " 組 "})

            End If
        Loop
        Dr.Close()
        Cn.Close()

        Me.cmb_Class.SelectedIndex = 0

    End Sub

    Private Sub btn_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Find.Click

        '選択されているコンボボックスを元にWHERE句を作成
        Dim TmpClass As String = ""     '選択クラス一時保管用
        Dim TmpGakka As String = ""     '選択学科一時保管用
        Dim TmpNen As String = ""       '選択学年一時保管用
        Dim TmpClassnumber As String = ""   '選択クラス番号一時保管用

        TmpClass = cmb_Class.Text      '一時保管

        If Len(TmpClass) = 0 Then
            MsgBox("貸出対象のクラスが選択されていません。", MsgBoxStyle.Critical, Me.Text)
            cmb_Class.Focus()
            Exit Sub
        End If

        ' Tracing "A - 2 年 3 組 " gives department "A" and leaves "2 年 3 組 ". It then gives year
        ' "2", leaving "3 組 ", and class "3". The search for " 組" has no trailing space, so the
        ' entry's trailing space is ignored.
        If InStr(TmpClass, " - ") > 0 Then
            '学科が存在する場合、" - "より前を学科に設定する
            TmpGakka = Mid(TmpClass, 1, InStr(TmpClass, " - ") - 1)
            TmpClass = Replace(TmpClass, TmpGakka & " - ", "")     '学科部分を削除

            If InStr(TmpClass, " 年 ") > 0 Then

                TmpNen = Mid(TmpClass, 1, InStr(TmpClass, " 年 ") - 1)      ' " 年 "より前を学年に設定する
                TmpClass = Replace(TmpClass, TmpNen & " 年 ", "")            ' 学年部分を削除

            End If


            If InStr(TmpClass, " 組") > 0 Then

                TmpClassnumber = Mid(TmpClass, 1, InStr(TmpClass, " 組") - 1)
                TmpClass = Replace(TmpClass, TmpClassnumber & " 組", "")

            End If

        Else
            '学科が存在しない場合

            If InStr(TmpClass, " 年 ") > 0 Then

                ' Without the department prefix, the same year and class parsing runs on the whole
                ' entry.
                TmpNen = Mid(TmpClass, 1, InStr(TmpClass, " 年 ") - 1)      ' " 年 "より前を学年に設定する
                TmpClass = Replace(TmpClass, TmpNen & " 年 ", "")            ' 学年部分を削除

            End If

            If InStr(TmpClass, " 組") > 0 Then

                TmpClassnumber = Mid(TmpClass, 1, InStr(TmpClass, " 組") - 1)
                TmpClass = Replace(TmpClass, TmpClassnumber & " 組", "")

            End If

        End If

        ' The three parsed parts go to the rental form's shared instance, and the year is
        ' converted to Integer there.
        frm_21_Rental.frm_21_RentalInstance.Uketorigakka = CType(TmpGakka, String)
        frm_21_Rental.frm_21_RentalInstance.Uketorigakunen = CType(TmpNen, Integer)
        frm_21_Rental.frm_21_RentalInstance.UketoriClass = CType(TmpClassnumber, String)       ''組番号
        frm_21_Rental.frm_21_RentalInstance.Cls = 1     '貸出にする

        ' Focus goes to the guest code box when Group_Code is hidden, otherwise to the all-code
        ' box.
        If frm_21_Rental.frm_21_RentalInstance.Group_Code.Visible = False Then
            frm_21_Rental.frm_21_RentalInstance.txt_GuestCode.Focus()
        Else
            frm_21_Rental.frm_21_RentalInstance.txt_AllCode.Focus()
        End If

        ' Confirming sets Honeydew and cancelling sets AliceBlue, so the rental form's color shows
        ' which button closed this form.
        Dim Bcolor As System.Drawing.Color = Color.Honeydew
        frm_21_Rental.frm_21_RentalInstance.UBackColor = Bcolor

        Me.Close()

    End Sub

    Private Sub btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Exit.Click
        'キャンセル
        Dim Bcolor As System.Drawing.Color = Color.AliceBlue
        frm_21_Rental.frm_21_RentalInstance.UBackColor = Bcolor
        Me.Close()

    End Sub

    Private Sub frm_ClassRental_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim strCode As String

        '入力コードが確定される
        If e.KeyChar = Chr(13) Then

            ' On Enter, only a 10-character value is checked against the two fixed codes. The
            ' first sets Cls to 1 and the label to 貸出中, the second sets Cls to 0 and 返却中. Any
            ' other 10-character value is simply cleared.
            If txt_BarCode.Text.Length = 10 Then    '10桁入力の場合のみ

                strCode = txt_BarCode.Text

                Select Case strCode

                    Case "F000000001"
                        'フォームを閉じる
                        frm_21_Rental.frm_21_RentalInstance.Cls = 1
                        frm_21_Rental.frm_21_RentalInstance.lbl_Proc.Text = "貸出中"
                        Me.Close()

                    Case "F000000002"
                        'フォームを閉じる
                        frm_21_Rental.frm_21_RentalInstance.Cls = 0
                        frm_21_Rental.frm_21_RentalInstance.lbl_Proc.Text = "返却中"
                        Me.Close()

                End Select
                e.Handled = True
            Else

                ' Enter with any other length moves focus to the next control instead.
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

                e.Handled = True
            End If
            ' The accumulated code is cleared after every Enter, whatever it matched.
            txt_BarCode.Text = ""
        Else

            ' Every other key is appended to txt_BarCode whichever control has focus. Handled is
            ' not set here, so the focused control still gets the key as well.
            txt_BarCode.Text = txt_BarCode.Text & e.KeyChar
        End If

    End Sub

End Class
